Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Bridalio.Progstudio
Imports Xunit

' WinForms under Mono is not safe across threads: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the settings held in memory only, the microcontroller data where the IDE
''' looks for it first (the user's documents folder, ProShare) and one IDE window for the builds,
''' whose build commands are shared per IDE. The window lives on a thread of its own that runs its
''' message loop, as the program's main thread does, so the assembler's background work reports
''' back to it; the tests hand their work on the window to that thread (Ui).
''' </summary>
Public Class IdeFixture
    Implements IDisposable

    Private ReadOnly _createdProShare As String
    Private ReadOnly _uiThread As Thread
    Private _studio As BxProgStudio
    Private _marshal As Control

    Public Sub New()
        Bridalio.Software.RuntimeAccess.BxRuntimeAccess.SkipUserSettings = True
        Bridalio.Software.Settings.Load()
        Dim target As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), "ProShare")
        If Not Directory.Exists(target) Then
            CopyFolder(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProShare"), target)
            _createdProShare = target
        End If
        ' The window thread is the first to set up WinForms' synchronization context, whose posts
        ' (the assembler's progress and completion) then reach this thread's message loop.
        Dim ready As New ManualResetEventSlim()
        _uiThread = New Thread(
            Sub()
                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                _marshal = New Control()
                _marshal.CreateControl()
                ready.Set()
                Application.Run()
            End Sub)
        _uiThread.SetApartmentState(ApartmentState.STA)
        _uiThread.IsBackground = True
        _uiThread.Start()
        ready.Wait()
    End Sub

    Private Shared Sub CopyFolder(source As String, target As String)
        Directory.CreateDirectory(target)
        For Each file As String In Directory.GetFiles(source)
            IO.File.Copy(file, Path.Combine(target, Path.GetFileName(file)))
        Next
        For Each folder As String In Directory.GetDirectories(source)
            CopyFolder(folder, Path.Combine(target, Path.GetFileName(folder)))
        Next
    End Sub

    ''' <summary>Runs the function on the window thread and returns its result.</summary>
    Public Function Ui(Of T)(work As Func(Of T)) As T
        Return DirectCast(_marshal.Invoke(work), T)
    End Function

    ''' <summary>Runs the action on the window thread.</summary>
    Public Sub Ui(work As Action)
        _marshal.Invoke(work)
    End Sub

    ''' <summary>
    ''' The IDE window, created and shown on first use as the program starts it, within its trial
    ''' period (a first start, so the start's licence check lets it open). Use it on the window
    ''' thread only.
    ''' </summary>
    Public ReadOnly Property Studio As BxProgStudio
        Get
            If _studio Is Nothing Then
                Ui(Sub()
                       Bridalio.Software.Settings.ProgStudio.Surface.DockingLayout = ""
                       Bridalio.Software.Settings.ProgStudio.Surface.LastWindowBounds = Rectangle.Empty
                       Bridalio.Software.Settings.ProgStudio.Statistics.FirstProgramStart = Now
                       Bridalio.Software.Settings.ProgStudio.Statistics.LastProgramStart = Now.AddMinutes(-1)
                       _studio = New BxProgStudio()
                       _studio.Show()
                   End Sub)
            End If
            Return _studio
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui(Sub()
               If _studio IsNot Nothing Then _studio.Dispose()
               Application.ExitThread()
           End Sub)
        If _createdProShare IsNot Nothing AndAlso Directory.Exists(_createdProShare) Then Directory.Delete(_createdProShare, True)
    End Sub

End Class

<CollectionDefinition("IDE")>
Public Class IdeCollection
    Implements ICollectionFixture(Of IdeFixture)
End Class

''' <summary>Temporary folders of a test, deleted afterwards.</summary>
Public MustInherit Class FolderTest
    Implements IDisposable

    Private ReadOnly _folders As New List(Of String)

    Protected Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "pst-" & Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        _folders.Add(folder)
        Return folder
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each folder As String In _folders
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
    End Sub

    ''' <summary>A project with one assembler system, made the way the new-project dialog makes it.</summary>
    Protected Shared Function NewProject(folder As String, name As String) As Projectnode
        Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().Default8052
        Return New Projectnode(name, name, Path.Combine(folder, name & BxProjectmanager.ProjectFileExtension), False, chip)
    End Function

    ''' <summary>The child nodes' labels of a node, in tree order.</summary>
    Protected Shared Function Labels(node As TreeNode) As String
        Dim list As New List(Of String)
        For Each child As TreeNode In node.Nodes
            list.Add(child.Text)
        Next
        Return String.Join(",", list)
    End Function

End Class

''' <summary>
''' A test on the shared IDE window, with the assembler's output settings as the build tests read
''' them back.
''' </summary>
Public MustInherit Class IdeProjectTest
    Inherits FolderTest

    Protected ReadOnly _ide As IdeFixture

    Protected Sub New(ide As IdeFixture)
        _ide = ide
        Bridalio.Software.Settings.ProgStudio.SourceEditor.LineNumberBase = 1
        Bridalio.Software.Settings.ProgStudio.Assembler.CreateIntelHexOutput = True
        Bridalio.Software.Settings.ProgStudio.Assembler.IntelHexExtention = ".hex"
        Bridalio.Software.Settings.ProgStudio.Assembler.CreateBinaryOutput = False
        Bridalio.Software.Settings.ProgStudio.Assembler.CreateMotorolaSRecordOutput = False
        Bridalio.Software.Settings.ProgStudio.Assembler.CreateGlobalLabelOutput = False
    End Sub

    ''' <summary>
    ''' A C program for SDCC: the IDE links SDCC systems with the XRAM areas BUFFER and REGISTER and
    ''' the code area RAMLINE placed, so the program declares them.
    ''' </summary>
    Protected Shared ReadOnly SdccProgram As String() = {
        "__sfr __at (0x90) P1;",
        "void main(void) { P1 = 0x5A; while (1) ; }",
        "void areas(void) __naked {",
        "__asm",
        "    .area BUFFER (XDATA)",
        "    .area REGISTER (XDATA)",
        "    .area RAMLINE (XDATA)",
        "    .area CSEG (CODE)",
        "__endasm;",
        "}"}

    ''' <summary>Waits at most the given seconds while the condition, checked on the window thread, holds.</summary>
    Protected Sub WaitWhile(condition As Func(Of Boolean), seconds As Integer)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While _ide.Ui(condition) AndAlso Date.Now < until
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Opens a new project with one system in the IDE and writes its main file.</summary>
    Protected Function OpenProject(cSystem As Boolean, mainFile As String, ParamArray lines As String()) As Systemnode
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

End Class
