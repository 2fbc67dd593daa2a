Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Threading
Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports Xunit

' The build jobs through the IDE's own classes: the IDE window's build command (the Build button)
' builds the active system of the project the project manager holds; its output files, output
' window and error list are read back.
<Collection("IDE")>
Public Class BuildTests
    Inherits IdeProjectTest

    Public Sub New(ide As IdeFixture)
        MyBase.New(ide)
        Settings.ProgStudio.Assembler.IntelHexRecordLength = 16
    End Sub

    ''' <summary>
    ''' Runs the work on the window thread and answers the message boxes it shows with OK; returns
    ''' their texts.
    ''' </summary>
    Private Function AnsweringDialogs(work As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As System.Windows.Forms.Timer = _ide.Ui(
            Function()
                Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler t.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                            If f.Modal Then
                                texts.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                f.DialogResult = DialogResult.OK
                            End If
                        Next
                    End Sub
                t.Start()
                Return t
            End Function)
        Try
            work()
        Finally
            _ide.Ui(Sub() timer.Dispose())
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Runs the start (a build or a debugger start) on the window thread from the given current
    ''' folder and waits, answering message boxes with OK, until the build command is free again.
    ''' </summary>
    Private Sub RunBuild(start As Action, Optional folder As String = Nothing)
        Dim command As BuildCommand = _ide.Ui(Function() BuildCommand.GetCommand(_ide.Studio))
        Dim current As String = Environment.CurrentDirectory
        If folder IsNot Nothing Then Environment.CurrentDirectory = folder
        Try
            AnsweringDialogs(
                Sub()
                    _ide.Ui(start)
                    WaitWhile(Function() command.IsBusy, 60)
                End Sub)
        Finally
            Environment.CurrentDirectory = current
        End Try
        Assert.False(command.IsBusy, "the build did not finish")
    End Sub

    ''' <summary>Builds as the Build button does.</summary>
    Private Sub Build(Optional folder As String = Nothing)
        RunBuild(Sub() BuildCommand.GetCommand(_ide.Studio).Execute(), folder)
    End Sub

    ''' <summary>The bytes of an Intel hex file by address.</summary>
    Private Shared Function HexBytes(hexFile As String) As Dictionary(Of Integer, Byte)
        Dim bytes As New Dictionary(Of Integer, Byte)
        For Each record As String In File.ReadAllLines(hexFile)
            If record.Length < 11 OrElse record.Substring(7, 2) <> "00" Then Continue For
            Dim count As Integer = Convert.ToInt32(record.Substring(1, 2), 16)
            Dim address As Integer = Convert.ToInt32(record.Substring(3, 4), 16)
            For i As Integer = 0 To count - 1
                bytes(address + i) = Convert.ToByte(record.Substring(9 + 2 * i, 2), 16)
            Next
        Next
        Return bytes
    End Function

    Private Shared Function BytesAt(bytes As Dictionary(Of Integer, Byte), address As Integer, count As Integer) As String
        Dim list As New List(Of String)
        For i As Integer = 0 To count - 1
            list.Add(If(bytes.ContainsKey(address + i), bytes(address + i).ToString("X2"), "--"))
        Next
        Return String.Join(" ", list)
    End Function

    Private Function ErrorView() As ListView
        Return _ide.Ui(Function() DirectCast(_ide.Studio.WindowErrors.List.Controls.Find("ListView1", True)(0), ListView))
    End Function

    ''' <summary>The error list's rows: description | file | line.</summary>
    Private Function ErrorRows() As List(Of String)
        Dim view As ListView = ErrorView()
        Return _ide.Ui(
            Function()
                Dim rows As New List(Of String)
                For Each item As ListViewItem In view.Items
                    rows.Add(item.SubItems(2).Text & " | " & item.SubItems(3).Text & " | " & item.SubItems(4).Text)
                Next
                Return rows
            End Function)
    End Function

    ''' <summary>The lines of the IDE's output window.</summary>
    Private Function OutputLines() As String
        Dim studio As BxProgStudio = _ide.Studio
        Return _ide.Ui(Function() String.Join(vbLf, studio.OutputList.Lines))
    End Function

    <Fact>
    Public Sub AssemblerSystemBuildsToAHexFileWithTheInstructionBytes()
        Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().Default8052
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM",
            "#include """ & chip.IncludeFile & """",
            "        ORG 0",
            "        LJMP START",
            "        ORG 30h",
            "START:  MOV P1,#0AAh",
            "        CPL A",
            "        SJMP START")

        Build()

        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "output.hex")
        Assert.True(File.Exists(hexFile), String.Join(vbLf, ErrorRows()))
        Dim bytes = HexBytes(hexFile)
        Assert.Equal("02 00 30", BytesAt(bytes, 0, 3))
        Assert.Equal("75 90 AA F4 80 FA", BytesAt(bytes, &H30, 6))
        Assert.Contains("output.hex", _ide.Ui(Function() Labels(system.Out)))
        Assert.Empty(ErrorRows())
    End Sub

    <Fact>
    Public Sub AssemblerErrorIsListedWithItsFileAndLineAndDoubleClickOpensTheLine()
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM",
            "        ORG 0",
            "        NOP",
            "        FETCH A,#1",
            "        SJMP $")

        Build()

        Dim rows As List(Of String) = ErrorRows()
        Assert.Equal(1, rows.Count)
        ' Lines are shown counted from 1 (the editor's line number base).
        Assert.EndsWith(" | " & Path.Combine(system.Src.FileSystemPath, "MAIN.ASM") & " | 3", rows(0))
        Assert.False(File.Exists(Path.Combine(system.Out.FileSystemPath, "output.hex")))

        Dim view As ListView = ErrorView()
        Dim editor As BxSourceEditor = _ide.Ui(
            Function()
                Dim bounds As Drawing.Rectangle = view.Items(0).Bounds
                Dim e As New MouseEventArgs(MouseButtons.Left, 2, bounds.X + 2, bounds.Y + bounds.Height \ 2, 0)
                GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(view, New Object() {e})
                Return _ide.Studio.EditorInfo.ActiveSourceEditor
            End Function)
        Assert.NotNull(editor)
        Assert.NotNull(_ide.Ui(Function() _ide.Studio.GetTabbedDocumentByPath(Path.Combine(system.Src.FileSystemPath, "MAIN.ASM"))))
        ' The third line, counted from 0.
        Assert.Equal(2L, _ide.Ui(Function() editor.Line))
    End Sub

    <Fact>
    Public Sub SdccSystemBuildsWithSdccToAHexFile()
        Dim system As Systemnode = OpenProject(True, "Main.c", SdccProgram)
        _ide.Ui(Sub() system.Config.UsedCompiler = BxCompilerType.SDCC)

        Build()

        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "Main.hex")
        Assert.True(File.Exists(hexFile), OutputLines())
        Dim text As String = String.Join("", File.ReadAllLines(hexFile))
        Assert.Contains("75905A", text)
        Assert.True(_ide.Ui(Function() BuildSDCCSystem.GetCommand(_ide.Studio).BuildSuccess), OutputLines())
        Assert.Contains("Main.hex", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub SdccLinkerMessagesAllReachTheOutput()
        ' main calls two functions that no module defines: the linker reports each, then fails.
        Dim program As New List(Of String) From {"void foo(void);", "void bar(void);"}
        program.AddRange(SdccProgram.Select(Function(l) l.Replace("P1 = 0x5A;", "foo(); bar();")))
        Dim system As Systemnode = OpenProject(True, "Main.c", program.ToArray())
        _ide.Ui(Sub() system.Config.UsedCompiler = BxCompilerType.SDCC)
        ' An sdcc first on PATH that writes the linker's messages at once and exits at once.
        Dim tools As String = NewFolder()
        Dim sdcc As String = Environment.GetEnvironmentVariable("PATH").Split(Path.PathSeparator).Select(Function(f) Path.Combine(f, "sdcc")).First(Function(f) File.Exists(f))
        File.WriteAllText(Path.Combine(tools, "sdcc"), "#!/bin/sh" & vbLf &
                          "case ""$*"" in *--compile-only*) exec '" & sdcc & "' ""$@"";; esac" & vbLf &
                          "messages=$('" & sdcc & "' ""$@"" 2>&1 >/dev/null); code=$?; echo ""$messages"" >&2; exit $code" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(tools, "sdcc") & """").WaitForExit()
        Dim pathVariable As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", tools & Path.PathSeparator & pathVariable)
        Try
            Build()
        Finally
            Environment.SetEnvironmentVariable("PATH", pathVariable)
        End Try

        Dim output As String = OutputLines()
        Assert.Contains("Undefined Global '_foo' referenced by module 'Main'", output)
        Assert.Contains("Undefined Global '_bar' referenced by module 'Main'", output)
        Assert.False(_ide.Ui(Function() BuildSDCCSystem.GetCommand(_ide.Studio).BuildSuccess), output)
    End Sub

    ''' <summary>The folder of a stand-in program in stubs/, found above the test's folder.</summary>
    Private Shared Function StubFolder(name As String) As String
        Dim folder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While folder IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(folder.FullName, "stubs", name))
            folder = folder.Parent
        End While
        Assert.NotNull(folder)
        Return Path.Combine(folder.FullName, "stubs", name, "bin", "Debug", "net48")
    End Function

    <Fact>
    Public Sub KeilSystemBuildsToAHexFileThroughItsToolchain()
        ' Keil's tools are the stand-ins of stubs/KeilC51, which compile with sdcc, so the sources
        ' are written for sdcc. objtohex is started by its bare name, found in the current folder.
        Dim tools As String = StubFolder("KeilC51")
        Settings.ProgStudio.Keil.KeilC51Path = Path.Combine(tools, "C51.exe")
        Settings.ProgStudio.Keil.C51Output = 0
        Dim system As Systemnode = OpenProject(True, "Main.c",
            "__sfr __at (0x90) P1;",
            "extern unsigned char twice(unsigned char x);",
            "void main(void) { P1 = twice(0x21); while (1) ; }")
        File.WriteAllText(Path.Combine(system.Src.FileSystemPath, "util.c"), "unsigned char twice(unsigned char x) { return x + x; }" & vbCrLf)
        _ide.Ui(Sub()
                    _ide.Studio.Projectmanager1.AddNewFile(system.Src, Path.Combine(system.Src.FileSystemPath, "util.c"))
                    system.Config.UsedCompiler = BxCompilerType.KeilC51
                End Sub)

        Build(tools)

        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "merged.hex")
        Assert.True(File.Exists(hexFile), OutputLines())
        Dim text As String = String.Join("", File.ReadAllLines(hexFile))
        Assert.Contains("758221", text)
        Assert.Contains("merged.hex", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub KeilCompileErrorIsListedWithItsFileAndLine()
        Dim tools As String = StubFolder("KeilC51")
        Settings.ProgStudio.Keil.KeilC51Path = Path.Combine(tools, "C51.exe")
        Settings.ProgStudio.Keil.C51Output = 0
        Dim system As Systemnode = OpenProject(True, "Main.c",
            "void main(void)",
            "{",
            "    undefinedname = 1;",
            "}")
        _ide.Ui(Sub() system.Config.UsedCompiler = BxCompilerType.KeilC51)

        Build(tools)

        ' The stand-in reports it as C51 does: "Main.c(3): error C20: Undefined identifier 'undefinedname'".
        Assert.Equal({"Undefined identifier 'undefinedname' | Main.c | 3"}, ErrorRows())
    End Sub

    <Fact>
    Public Sub KeilToolchainGetsEachDirectiveAsAnArgumentOfItsOwnAndTheLinkerIsReadToTheEnd()
        ' C51 and BL51 as scripts: C51 lists its arguments and writes the object file, BL51 writes
        ' more lines than a pipe holds, then the target.
        Dim tools As String = NewFolder()
        Dim pidFile As String = Path.Combine(tools, "pid")
        File.WriteAllText(Path.Combine(tools, "C51.exe"), "#!/bin/sh" & vbLf &
                          "for a in ""$@""; do echo ""argument: $a""; done" & vbLf &
                          "f=""$1""; : > ""${f%.*}.omf""" & vbLf)
        File.WriteAllText(Path.Combine(tools, "BL51.EXE"), "#!/bin/sh" & vbLf & "echo $$ > '" & pidFile & "'" & vbLf &
                          "i=0; while [ $i -lt 700 ]; do echo 'linking ....................................................................................................'; i=$((i+1)); done" & vbLf &
                          "for a; do case ""$a"" in *.omf|NOPF) ;; *) echo ':00000001FF' > ""$a"";; esac; done" & vbLf &
                          "echo 'LINK/LOCATE RUN COMPLETE.  0 WARNING(S),  0 ERROR(S)'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(tools, "C51.exe") & """ """ & Path.Combine(tools, "BL51.EXE") & """").WaitForExit()
        Settings.ProgStudio.Keil.KeilC51Path = Path.Combine(tools, "C51.exe")
        Settings.ProgStudio.Keil.C51Debug = True
        Settings.ProgStudio.Keil.C51Output = 1
        Settings.ProgStudio.Assembler.CreateIntelHexOutput = True
        Try
            Dim system As Systemnode = OpenProject(True, "Main.c", "void main(void) { }")
            Dim studio As BxProgStudio = _ide.Studio
            _ide.Ui(Sub() system.Config.UsedCompiler = BxCompilerType.KeilC51)

            ' The Keil build runs on the window thread: a linker that hangs is ended, so it runs on.
            Dim finished As New ManualResetEventSlim()
            Dim inTime As Boolean
            Dim shown As List(Of String) = AnsweringDialogs(
                Sub()
                    _ide.Ui(Sub() studio.BeginInvoke(New Action(
                        Sub()
                            Try
                                BuildCommand.GetCommand(studio).Execute()
                            Finally
                                finished.Set()
                            End Try
                        End Sub)))
                    inTime = finished.Wait(60000)
                    If Not inTime Then Process.Start("kill", File.ReadAllText(pidFile).Trim()).WaitForExit()
                    finished.Wait(30000)
                End Sub)

            Dim output As String = OutputLines()
            Assert.True(inTime, "the build waited for the linker")
            Assert.Contains("argument: DEBUG" & vbLf & "argument: src2" & vbLf, output)
            Assert.Contains("LINK/LOCATE RUN COMPLETE.  0 WARNING(S),  0 ERROR(S)", output)
            Assert.True(_ide.Ui(Function() Labels(system.Out)).Contains("merged"), output)

            ' objtohex is not on the PATH, and then BL51 is gone: the build says so in a message box and ends.
            Assert.NotEmpty(shown)
            File.Delete(Path.Combine(tools, "BL51.EXE"))
            shown = AnsweringDialogs(Sub() _ide.Ui(Sub() BuildCommand.GetCommand(studio).Execute()))
            Assert.NotEmpty(shown)
        Finally
            Settings.ProgStudio.Keil.C51Debug = False
            Settings.ProgStudio.Keil.C51Output = 0
        End Try
    End Sub

    <Fact>
    Public Sub DisassemblingAHexImageOpensItsListingInATab()
        ' D52 is the stand-in of stubs/Disassembler, which hands the work to dis51.
        Settings.ProgStudio.Disassembler.PathToD52 = Path.Combine(StubFolder("Disassembler"), "d52.exe")
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM", "        NOP")
        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "image.hex")
        File.WriteAllLines(hexFile, New String() {":03000000020100FA", ":04010000740580FE04", ":00000001FF"})
        Dim studio As BxProgStudio = _ide.Studio

        Dim opened As Boolean
        Dim messages As List(Of String) = AnsweringDialogs(
            Sub()
                opened = _ide.Ui(
                    Function()
                        studio.Projectmanager1.Tree.SelectedNode = studio.Projectmanager1.AddNewFile(system.Out, hexFile)
                        studio.Commands(PsCommands.Disassemble).Execute()
                        Return studio.GetTabbedDocumentByPath(Path.Combine(system.Out.FileSystemPath, "image.asm")) IsNot Nothing
                    End Function)
            End Sub)
        Assert.Empty(messages)

        Dim listing As String = File.ReadAllText(Path.Combine(system.Out.FileSystemPath, "image.asm"))
        Assert.Contains("LJMP L0001", listing)
        Assert.Contains("MOV A, #5h", listing)
        Assert.True(opened)
        Assert.Contains("image.asm", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub DisassemblerThatReportsMuchOnItsOutputLeavesTheIdeFree()
        ' A D52 that writes more progress lines than a pipe holds before it writes its listing.
        Dim tools As String = NewFolder()
        Dim d52 As String = Path.Combine(tools, "d52")
        Dim pidFile As String = Path.Combine(tools, "pid")
        File.WriteAllText(d52, "#!/bin/sh" & vbLf & "echo $$ > '" & pidFile & "'" & vbLf &
                          "i=0; while [ $i -lt 700 ]; do echo 'disassembling ....................................................................................................'; i=$((i+1)); done" & vbLf &
                          "f=""$1""; { printf '%0198d' 0; printf '\n        NOP\n'; } > ""${f%.*}.ASM""" & vbLf)
        Process.Start("chmod", "+x """ & d52 & """").WaitForExit()
        Dim stored As String = Settings.ProgStudio.Disassembler.PathToD52
        Settings.ProgStudio.Disassembler.PathToD52 = d52
        Try
            Dim system As Systemnode = OpenProject(False, "MAIN.ASM", "        NOP")
            Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "image.hex")
            File.WriteAllLines(hexFile, New String() {":03000000020100FA", ":00000001FF"})
            Dim studio As BxProgStudio = _ide.Studio
            _ide.Ui(Sub() studio.Projectmanager1.Tree.SelectedNode = studio.Projectmanager1.AddNewFile(system.Out, hexFile))

            Dim finished As New ManualResetEventSlim()
            Dim inTime As Boolean
            Dim messages As List(Of String) = AnsweringDialogs(
                Sub()
                    _ide.Ui(Sub() studio.BeginInvoke(New Action(
                        Sub()
                            Try
                                studio.Commands(PsCommands.Disassemble).Execute()
                            Finally
                                finished.Set()
                            End Try
                        End Sub)))
                    inTime = finished.Wait(60000)
                    ' A tool that hangs is ended, so the window thread runs on.
                    If Not inTime Then Process.Start("kill", File.ReadAllText(pidFile).Trim()).WaitForExit()
                    finished.Wait(30000)
                End Sub)

            Assert.True(inTime, "the IDE waited for the disassembler")
            Assert.Empty(messages)
            Assert.Contains("NOP", File.ReadAllText(Path.Combine(system.Out.FileSystemPath, "image.asm")))
        Finally
            Settings.ProgStudio.Disassembler.PathToD52 = stored
        End Try
    End Sub

    ''' <summary>The C compiler finds its grammar by its relative name, as the program started from its own folder does.</summary>
    Private Shared ReadOnly ProgramFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>A C program within what the Bridalio compiler generates: calls and constants.</summary>
    Private Function OpenCProject() As Systemnode
        Dim system As Systemnode = OpenProject(True, "Main.c",
            "void left(void);",
            "void main(void)",
            "{",
            "    left();",
            "}",
            "void left(void)",
            "{",
            "    unsigned char a;",
            "    a = 0x5A;",
            "}")
        _ide.Ui(Sub() system.Config.UsedCompiler = BxCompilerType.BridalioC51)
        Return system
    End Function

    <Fact>
    Public Sub BridalioCSystemBuildsToAHexFile()
        Dim system As Systemnode = OpenCProject()

        Build(ProgramFolder)

        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "output.hex")
        Assert.True(File.Exists(hexFile), OutputLines() & vbLf & String.Join(vbLf, ErrorRows()))
        Dim text As String = String.Join("", File.ReadAllLines(hexFile))
        ' main calls left (LCALL) and left stores 5Ah in its data byte at 08h.
        Assert.Contains("0012", text)
        Assert.Contains("75085A", text)
        Assert.Contains("output.hex", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub BridalioCSystemLinksToAModuleNamedAfterTheSystem()
        Dim system As Systemnode = OpenCProject()

        Build(ProgramFolder)

        Dim linked As String = Path.Combine(system.Out.FileSystemPath, system.Name & ".a51")
        Assert.True(File.Exists(linked), OutputLines() & vbLf & String.Join(vbLf, ErrorRows()))
        Assert.False(File.Exists(Path.Combine(system.Out.FileSystemPath, ".a51")))
        Assert.Contains(system.Name & ".a51", _ide.Ui(Function() Labels(system.Out)).Split(","c))
    End Sub

    <Fact>
    Public Sub BridalioCLibrarySystemBuildsALibraryNamedAfterTheSystem()
        Dim system As Systemnode = OpenCProject()
        _ide.Ui(Sub() system.Config.CreateLibrary = True)

        Build(ProgramFolder)

        Dim library As String = Path.Combine(system.Out.FileSystemPath, system.Name & ".l51")
        Assert.True(File.Exists(library), OutputLines() & vbLf & String.Join(vbLf, ErrorRows()))
        Dim modules = Bridalio.Compiler.Omf51.Omf51Reader.LoadOmf51(library).GetAllModules()
        Assert.Equal(1, modules.Count)
        Assert.Contains(system.Name & ".l51", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub ForcedBuildCompilesAnUnchangedFileAgain()
        Dim system As Systemnode = OpenCProject()
        Build(ProgramFolder)
        Dim objectFile As String = Path.Combine(system.Src.FileSystemPath, "Main.omf")
        Assert.True(File.Exists(objectFile), OutputLines() & vbLf & String.Join(vbLf, ErrorRows()))
        ' The object file is newer than the unchanged source.
        File.SetLastWriteTimeUtc(objectFile, Date.UtcNow.AddMinutes(1))
        Dim stamp As Date = File.GetLastWriteTimeUtc(objectFile)
        Dim before As Integer = OutputLines().Length

        ' The Project menu's forced build, enabled with an open project as the Build all toolbar button.
        Assert.True(_ide.Ui(Function() _ide.Studio.BuildButtonForced.Enabled AndAlso _ide.Studio.BuildAllToolbarButton.Enabled))
        RunBuild(Sub() _ide.Studio.BuildButtonForced.PerformActivate(), ProgramFolder)

        Dim output As String = OutputLines().Substring(before)
        Assert.Contains("compiling: Main.c", output)
        Assert.DoesNotContain("already up to date", output)
        Assert.True(File.Exists(objectFile), output)
        Assert.NotEqual(stamp, File.GetLastWriteTimeUtc(objectFile))
        Assert.True(File.Exists(Path.Combine(system.Out.FileSystemPath, "output.hex")), output)
    End Sub

    <Fact>
    Public Sub CompilingAHeaderKeepsTheOutputsOfTheCFileOfTheSameName()
        Dim system As Systemnode = OpenCProject()
        Build(ProgramFolder)
        Dim objectFile As String = Path.Combine(system.Src.FileSystemPath, "Main.omf")
        Assert.True(File.Exists(objectFile), OutputLines() & vbLf & String.Join(vbLf, ErrorRows()))
        Dim header As String = Path.Combine(system.Src.FileSystemPath, "Main.h")
        File.WriteAllText(header, "void left(void);" & vbCrLf)

        Dim result As String = _ide.Ui(Function() New BxC51CompileStrategy().Compile(system.Src.AddFileNode(header)))

        Assert.Null(result)
        Assert.True(File.Exists(objectFile))
        Assert.Contains("Main.omf", _ide.Ui(Function() Labels(system.Src)).Split(","c))
    End Sub

    <Fact>
    Public Sub BuildAndRunStartsTheDebuggerAfterAGoodBuild()
        OpenProject(False, "MAIN.ASM",
            "        ORG 0",
            "        MOV A,#1",
            "        SJMP $")
        Dim studio As BxProgStudio = _ide.Studio
        Try
            RunBuild(Sub() studio.Commands(PsCommands.DebuggerStepInto).Execute())

            Assert.NotEqual(BxDebuggerMode.Off, _ide.Ui(Function() studio.Debugger.Mode))
        Finally
            _ide.Ui(Sub() If studio.Debugger.Mode <> BxDebuggerMode.Off Then studio.Commands(PsCommands.DebuggerStop).Execute())
            ' The debugger's worker ends on its own time: the next test starts in design mode.
            WaitWhile(Function() studio.Mode <> ProgStudioMode.DesignMode, 10)
        End Try
    End Sub

End Class
