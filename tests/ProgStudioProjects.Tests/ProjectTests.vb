Imports System.IO
Imports System.Windows.Forms
Imports Bridalio.Progstudio
Imports Xunit

' The project jobs through the IDE's own classes: the new-project template, the project manager
' (the dock window's control), its tree nodes and the project and system files they are saved to.
<Collection("IDE")>
Public Class ProjectTests
    Inherits FolderTest

    Private ReadOnly _ide As IdeFixture
    Private ReadOnly _manager As BxProjectmanager

    ''' <summary>The manager lives on the window thread, as WinForms under Mono is not safe across threads.</summary>
    Public Sub New(ide As IdeFixture)
        _ide = ide
        _manager = ide.Ui(Function() New BxProjectmanager())
    End Sub

    Public Overrides Sub Dispose()
        _ide.Ui(Sub() _manager.Dispose())
        MyBase.Dispose()
    End Sub

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub NewAssemblerProjectFromTheNewProjectDialogIsSavedAndOpensAgain()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().SelectMany(Function(m) m).Single(Function(c) c.Name = "AT89S52")
                ' Fills in the dialog as a user does and presses OK once the page's check enables
                ' it (the default folder does not exist in the test's home); cancels after 5 s.
                Dim okAtStart As Boolean
                Dim ticks As Integer
                Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
                    AddHandler timer.Tick,
                        Sub()
                            Dim dialog As BxCreateProjectDialog = Application.OpenForms.OfType(Of BxCreateProjectDialog)().FirstOrDefault()
                            If dialog Is Nothing Then Return
                            Dim ok As Button = Find(Of Button)(dialog, "OKBtn")
                            ticks += 1
                            If ticks = 1 Then
                                okAtStart = ok.Enabled
                                Find(Of Bridalio.Windows.Forms.BxFileChooser)(dialog, "ProjectFolderCtrl").SelectedPath = folder
                                Find(Of Bridalio.Windows.Forms.BxClearableTextbox)(dialog, "ProjectNameCtrl").Text = "Demo"
                                Find(Of BxChooseMcs51Microcontroller)(dialog, "BxChooseMcs51Microcontroller1").SelectedChip = chip
                            ElseIf ok.Enabled Then
                                ok.PerformClick()
                            ElseIf ticks > 100 Then
                                dialog.DialogResult = DialogResult.Cancel
                            End If
                        End Sub
                    timer.Start()
                    _manager.CreateNewProject()
                End Using
                Assert.False(okAtStart)
                Assert.NotNull(_manager.Project)
                Dim projectFile As String = _manager.Project.FileSystemPath

                _manager.CloseProject()
                Assert.Null(_manager.Project)
                Assert.True(_manager.OpenProject(projectFile))

                Dim project As Projectnode = _manager.Project
                Assert.Equal("Demo", project.Name)
                Assert.Equal(1, project.SystemCount)
                Dim system As Systemnode = _manager.ActiveSystem
                Assert.Equal("Demo", system.Name)
                Assert.False(system.IsCSystem)
                Assert.Same(chip, system.Chip)
                Assert.Contains("MAIN.ASM", Labels(system.Src).Split(","c))
                Assert.Equal(projectFile, Bridalio.Software.Settings.ProgStudio.Surface.RecentProjects(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub ProjectOpensFromTheRecentProjectsList()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                _manager.NewProject(NewProject(folder, "Recent"))
                Dim projectFile As String = _manager.Project.FileSystemPath
                _manager.CloseProject()
                Bridalio.Software.Settings.ProgStudio.Surface.RecentFileCount = 10
                Dim projectsMenu As New TD.SandBar.MenuButtonItem()
                Dim recent As New RecentFiles(New TD.SandBar.MenuButtonItem(), projectsMenu, _manager, New ListView())

                recent.UpdateRecentProjects()
                Dim entry As TD.SandBar.ToolbarItemBase = projectsMenu.Items(0)
                entry.PerformActivate()

                Assert.Equal(projectFile, CStr(entry.Tag))
                Assert.Equal(projectFile, _manager.Project.FileSystemPath)
            End Sub)
    End Sub

    <Fact>
    Public Sub CSystemFolderAndFilesAreAddedAndKeptInTheProject()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                Dim outside As String = Path.Combine(NewFolder(), "table.inc")
                File.WriteAllText(outside, "TABLE EQU 1")
                _manager.NewProject(NewProject(folder, "Parts"))
                Dim project As Projectnode = _manager.Project
                Dim cSystem As New Systemnode(True, "Board", CStr(project.GetSystemPath("Board")), BxMcs51ChipManufacturerList.GetInstance().Default8051, True)
                cSystem.Config.UsedCompiler = BxCompilerType.SDCC
                project.AddSystem(cSystem)
                project(0).Config.BxAsmPPOut = True
                Dim src As Foldernode = project(0).Src

                Dim lib1 As Foldernode = _manager.CreateNewFolder(src, "lib")
                _manager.CreateNewFile(lib1, "util.asm")
                _manager.AddExistingFile(src, outside)
                _manager.SaveProject()
                _manager.OpenProject(project.FileSystemPath)

                project = _manager.Project
                Assert.Equal(2, project.SystemCount)
                Assert.Equal("lib,MAIN.ASM,table.inc", Labels(project(0).Src))
                Assert.Equal("util.asm", Labels(project(0).Src.GetSubfolders()(0)))
                Assert.True(File.Exists(Path.Combine(folder, "Parts", "Source", "table.inc")))
                Assert.True(project(1).IsCSystem)
                Assert.Equal(BxCompilerType.SDCC, project(1).Config.UsedCompiler)
                Assert.True(project(0).Config.BxAsmPPOut)
                Assert.Equal("Main.c", Labels(project(1).Src))
                Assert.Same(project(0), _manager.ActiveSystem)
            End Sub)
    End Sub

    <Fact>
    Public Sub FileIsRenamedAndMovedAndTheActiveSystemIsSet()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                _manager.NewProject(NewProject(folder, "Moves"))
                _manager.AddNewSystem()
                Dim project As Projectnode = _manager.Project
                Dim src As Foldernode = project(0).Src
                Dim main As FileNode = src.GetFiles()(0)

                Assert.True(_manager.RenameNode(main, "start.asm"))
                Dim renamed As FileNode = src.GetFiles()(0)
                Dim target As Foldernode = _manager.CreateNewFolder(src, "parts")
                Dim moved As FileNode = _manager.MoveFile(renamed, target)
                _manager.ActivateSystem(project(1))
                _manager.SaveProject()
                _manager.OpenProject(project.FileSystemPath)

                Assert.Equal(Path.Combine(src.FileSystemPath, "parts", "start.asm"), moved.FileSystemPath)
                Assert.True(File.Exists(moved.FileSystemPath))
                Assert.False(File.Exists(Path.Combine(src.FileSystemPath, "MAIN.ASM")))
                Assert.Equal("parts", Labels(_manager.Project(0).Src))
                Assert.Equal("start.asm", Labels(_manager.Project(0).Src.GetSubfolders()(0)))
                Assert.Same(_manager.Project(1), _manager.ActiveSystem)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProjectWhoseActiveSystemFileIsMissingOpensWithTheOtherSystem()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                _manager.NewProject(NewProject(folder, "Missing"))
                _manager.AddNewSystem()
                Dim project As Projectnode = _manager.Project
                _manager.ActivateSystem(project(1))
                Dim projectFile As String = project.FileSystemPath
                Dim systemFile As String = project.GetSystemPath(project(1).Name)
                _manager.CloseProject()
                Assert.True(File.Exists(systemFile))
                File.Delete(systemFile)

                ' Declines to look for the missing system file and takes note that it is left out.
                Dim answered As Integer
                Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
                    AddHandler timer.Tick,
                        Sub()
                            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                If f.Modal Then
                                    answered += 1
                                    f.DialogResult = DialogResult.No
                                End If
                            Next
                        End Sub
                    timer.Start()
                    Assert.True(_manager.OpenProject(projectFile))
                End Using

                Assert.Equal(2, answered)
                Assert.Equal(1, _manager.Project.SystemCount)
                Assert.Equal("Missing", _manager.Project(0).Name)
            End Sub)
    End Sub

    <Fact>
    Public Sub ShowAllFilesListsFilesOutsideTheProjectAndRefreshDropsDeletedOnes()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                _manager.NewProject(NewProject(folder, "Show"))
                Dim src As Foldernode = _manager.Project(0).Src
                Dim extra As String = Path.Combine(src.FileSystemPath, "notes.txt")
                File.WriteAllText(extra, "x")

                _manager.ShowAllFiles = True
                Assert.Equal("MAIN.ASM,notes.txt", Labels(src))
                _manager.ShowAllFiles = False
                Assert.Equal("MAIN.ASM", Labels(src))

                File.Delete(Path.Combine(src.FileSystemPath, "MAIN.ASM"))
                _manager.RefreshProject()
                Assert.Equal("", Labels(src))
            End Sub)
    End Sub

    <Fact>
    Public Sub Ps6FileIsImportedAsConvertedAssemblerSource()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                Dim ps6 As String = Path.Combine(NewFolder(), "blink.ps6")
                File.WriteAllText(ps6, "START: MOV A,FFh" & vbCrLf & "       MOV R0,$1F ; count" & vbCrLf & "       MOV R1,#5&3" & vbCrLf & "       SJMP START" & vbCrLf)
                _manager.NewProject(NewProject(folder, "Import"))
                Dim src As Foldernode = _manager.Project(0).Src

                Dim node As FileNode = _manager.ImportPS6File(ps6, src)

                Assert.Equal(Path.Combine(src.FileSystemPath, "blink.asm"), node.FileSystemPath)
                Assert.Equal("blink.asm,MAIN.ASM", Labels(src))
                Dim text As String = File.ReadAllText(node.FileSystemPath)
                Assert.Equal("START: MOV A,0FFH" & vbCrLf & "       MOV R0,01FH ;  count" & vbCrLf & "       MOV R1,#5${0x26}3" & vbCrLf & "       SJMP START" & vbCrLf, text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Ps6KeywordsAndUmlautsAreImportedInUpperCase()
        _ide.Ui(
            Sub()
                Dim ps6 As String = Path.Combine(NewFolder(), "logic.ps6")
                File.WriteAllText(ps6, "       MOV A,#3 and 5 ; Z" & ChrW(&HE4) & "hler" & vbCrLf)
                _manager.NewProject(NewProject(NewFolder(), "Upper"))

                Dim node As FileNode = _manager.ImportPS6File(ps6, _manager.Project(0).Src)

                Assert.Equal("       MOV A,#3 AND 5 ;  Z" & ChrW(&HC4) & "hler" & vbCrLf, File.ReadAllText(node.FileSystemPath))
            End Sub)
    End Sub

    <Fact>
    Public Sub Ps6LabelsWithAQuestionMarkAreRenamedWhereTheyAreDefinedAndUsed()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                Dim ps6 As String = Path.Combine(NewFolder(), "labels.ps6")
                File.WriteAllText(ps6, "?A4: NOP" & vbCrLf & "     SJMP ?A4" & vbCrLf)
                _manager.NewProject(NewProject(folder, "Import"))

                Dim node As FileNode = _manager.ImportPS6File(ps6, _manager.Project(0).Src)

                Assert.Equal("_A4: NOP" & vbCrLf & "     SJMP _A4" & vbCrLf, File.ReadAllText(node.FileSystemPath))
                Assert.True(Bridalio.MCS51.Assembler.MCS51Assembler.Assemble(node.FileSystemPath).Success)
            End Sub)
    End Sub

    ''' <summary>Runs the work on the window thread, answering each message box it shows with the given answer.</summary>
    Private Sub AnsweringMessageBoxes(answer As DialogResult, work As Action)
        _ide.Ui(
            Sub()
                Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
                    AddHandler timer.Tick,
                        Sub()
                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                If f.Modal Then f.DialogResult = answer
                            Next
                        End Sub
                    timer.Start()
                    work()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub FileRenamesOnDiskIncludingACaseOnlyRenameAndKeepsAnExistingTargetWhenAnsweredNo()
        Dim src As Foldernode = Nothing
        _ide.Ui(
            Sub()
                _manager.NewProject(NewProject(NewFolder(), "Rename"))
                src = _manager.Project(0).Src
                File.WriteAllText(Path.Combine(src.FileSystemPath, "other.asm"), "; other")
            End Sub)
        Dim names As Func(Of String) = Function() String.Join(",", Directory.GetFiles(src.FileSystemPath).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Dim renamed As Boolean

        AnsweringMessageBoxes(DialogResult.No, Sub() renamed = DirectCast(src.Nodes(0), FileNode).TryPostParseText("other.asm"))
        Assert.False(renamed)
        Assert.Equal("MAIN.ASM,other.asm", names())
        Assert.Equal("; other", File.ReadAllText(Path.Combine(src.FileSystemPath, "other.asm")))

        AnsweringMessageBoxes(DialogResult.No, Sub() renamed = DirectCast(src.Nodes(0), FileNode).TryPostParseText("Main.asm"))
        Assert.True(renamed)
        Assert.Equal("Main.asm,other.asm", names())
    End Sub

    <Fact>
    Public Sub EntriesAfterEntriesMissingOnDiskAreKeptInTheProject()
        AnsweringMessageBoxes(DialogResult.OK,
            Sub()
                _manager.NewProject(NewProject(NewFolder(), "Gone"))
                Dim src As Foldernode = _manager.Project(0).Src
                _manager.CreateNewFile(_manager.CreateNewFolder(src, "a"), "a.asm")
                _manager.CreateNewFile(_manager.CreateNewFolder(src, "b"), "b.asm")
                _manager.CreateNewFile(src, "c.asm")
                _manager.CreateNewFile(src, "d.asm")
                Dim projectFile As String = _manager.Project.FileSystemPath
                _manager.CloseProject()
                Directory.Delete(Path.Combine(src.FileSystemPath, "a"), True)
                File.Delete(Path.Combine(src.FileSystemPath, "c.asm"))

                Assert.True(_manager.OpenProject(projectFile))
                src = _manager.Project(0).Src
                Assert.Equal("b,d.asm,MAIN.ASM", Labels(src))
                Assert.Equal("b.asm", Labels(src.GetSubfolders()(0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub FolderFindsItsFilesByAWildcardPattern()
        _ide.Ui(
            Sub()
                _manager.NewProject(NewProject(NewFolder(), "Pattern"))
                Dim src As Foldernode = _manager.Project(0).Src
                _manager.CreateNewFile(src, "table.inc")

                Assert.Equal({"MAIN.ASM"}, src.GetFiles("*.asm").Select(Function(n) n.Text).ToArray())
                Assert.Equal({"table.inc"}, src.GetFiles("table*").Select(Function(n) n.Text).ToArray())
                Assert.Equal(2, src.GetFiles("*").Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProjectRenameThatCannotMoveItsFileKeepsTheOldName()
        _ide.Ui(
            Sub()
                Dim folder As String = NewFolder()
                _manager.NewProject(NewProject(folder, "Kept"))
                Dim project As Projectnode = _manager.Project
                ' The project file cannot move onto a file of the new name.
                File.WriteAllText(Path.Combine(folder, "Taken.bpr"), "")

                Assert.False(project.TryPostParseText("Taken"))
                Assert.Equal("Kept", project.Name)
                Assert.True(File.Exists(project.FileSystemPath))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExternalRamSettingShowsItsSizeAndOffsetInKilobytes()
        _ide.Ui(
            Sub()
                Dim node As New XRamNode()
                Assert.Equal("32kByte", node.Text)
                node.XRamOffset = &H4000
                Assert.Equal("32kByte (Offset: 16kByte)", node.Text)
            End Sub)
    End Sub

End Class
