Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Threading
Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports Xunit

' More build jobs through the IDE's own classes: a Bridalio C system built by the Build button,
' a forced build, the error list's double-click and build-and-run.
<Collection("IDE")>
Public Class BuildJobs2Tests
    Inherits FolderTest

    Private ReadOnly _ide As IdeFixture

    Public Sub New(ide As IdeFixture)
        _ide = ide
        Settings.ProgStudio.SourceEditor.LineNumberBase = 1
        Settings.ProgStudio.Assembler.CreateIntelHexOutput = True
        Settings.ProgStudio.Assembler.IntelHexExtention = ".hex"
        Settings.ProgStudio.Assembler.IntelHexRecordLength = 16
        Settings.ProgStudio.Assembler.CreateBinaryOutput = False
        Settings.ProgStudio.Assembler.CreateMotorolaSRecordOutput = False
        Settings.ProgStudio.Assembler.CreateGlobalLabelOutput = False
    End Sub

    ''' <summary>Runs the work, answering the modal boxes it shows with OK.</summary>
    Private Sub AnsweringDialogs(work As Action)
        Dim timer As System.Windows.Forms.Timer = _ide.Ui(
            Function()
                Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler t.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                            If f.Modal Then f.DialogResult = DialogResult.OK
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
    End Sub

    ''' <summary>
    ''' Runs the command (a build or a debugger start) on the window thread and waits until the
    ''' build command is free again. The C compiler finds its grammar by its relative name, as the
    ''' program started from its own folder does.
    ''' </summary>
    Private Sub RunBuild(start As Action)
        Dim command As BuildCommand = _ide.Ui(Function() BuildCommand.GetCommand(_ide.Studio))
        Dim folder As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Try
            AnsweringDialogs(
                Sub()
                    _ide.Ui(start)
                    Dim until As Date = Date.Now.AddSeconds(60)
                    While _ide.Ui(Function() command.IsBusy) AndAlso Date.Now < until
                        Thread.Sleep(20)
                    End While
                End Sub)
        Finally
            Environment.CurrentDirectory = folder
        End Try
        Assert.False(command.IsBusy, "the build did not finish")
    End Sub

    Private Sub Build()
        RunBuild(Sub() BuildCommand.GetCommand(_ide.Studio).Execute())
    End Sub

    Private Function OpenProject(cSystem As Boolean, mainFile As String, ParamArray lines As String()) As Systemnode
        Dim folder As String = NewFolder()
        Dim studio As BxProgStudio = _ide.Studio
        Dim system As Systemnode = _ide.Ui(
            Function()
                Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().Default8052
                studio.Projectmanager1.NewProject(New Projectnode("Target", "Target", Path.Combine(folder, "Target.prjx"), cSystem, chip))
                Return studio.Projectmanager1.ActiveSystem
            End Function)
        File.WriteAllText(Path.Combine(system.Src.FileSystemPath, mainFile), String.Join(vbCrLf, lines) & vbCrLf)
        Return system
    End Function

    Private Function OutputLines() As String
        Return _ide.Ui(Function() String.Join(vbLf, _ide.Studio.OutputList.Lines))
    End Function

    Private Function ErrorView() As ListView
        Return _ide.Ui(Function() DirectCast(_ide.Studio.WindowErrors.List.Controls.Find("ListView1", True)(0), ListView))
    End Function

    Private Function ErrorRows() As String
        Dim view As ListView = ErrorView()
        Return _ide.Ui(Function() String.Join(vbLf, view.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & " | " & i.SubItems(3).Text & " | " & i.SubItems(4).Text)))
    End Function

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

        Build()

        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "output.hex")
        Assert.True(File.Exists(hexFile), OutputLines() & vbLf & ErrorRows())
        Dim text As String = String.Join("", File.ReadAllLines(hexFile))
        ' main calls left (LCALL) and left stores 5Ah in its data byte at 08h.
        Assert.Contains("0012", text)
        Assert.Contains("75085A", text)
        Assert.Contains("output.hex", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub BridalioCLibrarySystemBuildsALibraryNamedAfterTheSystem()
        Dim system As Systemnode = OpenCProject()
        _ide.Ui(Sub() system.Config.CreateLibrary = True)

        Build()

        Dim library As String = Path.Combine(system.Out.FileSystemPath, system.Name & ".l51")
        Assert.True(File.Exists(library), OutputLines() & vbLf & ErrorRows())
        Dim modules = Bridalio.Compiler.Omf51.Omf51Reader.LoadOmf51(library).GetAllModules()
        Assert.Equal(1, modules.Count)
        Assert.Contains(system.Name & ".l51", _ide.Ui(Function() Labels(system.Out)))
    End Sub

    <Fact>
    Public Sub ForcedBuildCompilesAnUnchangedFileAgain()
        Dim system As Systemnode = OpenCProject()
        Build()
        Dim objectFile As String = Path.Combine(system.Src.FileSystemPath, "Main.omf")
        Assert.True(File.Exists(objectFile), OutputLines() & vbLf & ErrorRows())
        ' The object file is newer than the unchanged source.
        File.SetLastWriteTimeUtc(objectFile, Date.UtcNow.AddMinutes(1))
        Dim stamp As Date = File.GetLastWriteTimeUtc(objectFile)
        Dim before As Integer = OutputLines().Length

        RunBuild(Sub()
                     Dim command As BuildCommand = BuildCommand.GetCommand(_ide.Studio)
                     command.ForceBuild = True
                     command.Execute()
                 End Sub)

        Dim output As String = OutputLines().Substring(before)
        Assert.Contains("compiling: Main.c", output)
        Assert.DoesNotContain("already up to date", output)
        Assert.True(File.Exists(objectFile), output)
        Assert.NotEqual(stamp, File.GetLastWriteTimeUtc(objectFile))
        Assert.True(File.Exists(Path.Combine(system.Out.FileSystemPath, "output.hex")), output)
    End Sub

    <Fact>
    Public Sub DoubleClickingAnErrorOpensItsFileAtTheLine()
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM",
            "        ORG 0",
            "        NOP",
            "        FETCH A,#1",
            "        SJMP $")
        Build()
        Dim view As ListView = ErrorView()
        Assert.Equal(1, _ide.Ui(Function() view.Items.Count))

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
        End Try
    End Sub

End Class
