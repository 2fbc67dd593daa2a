Imports System.IO
Imports System.Threading
Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports Xunit

' WinForms under Mono is not safe across threads: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The IDE's main window, shown as the program starts it within its trial period, with the
''' settings held in memory only and the microcontroller data (ProShare) where the IDE looks for it.
''' The IDE's commands are made once per process, so all tests share this one window.
''' </summary>
Public NotInheritable Class IdeWindow
    Implements IDisposable

    Public ReadOnly Window As BxProgStudio
    Private ReadOnly _createdProShare As String

    Public Sub New()
        RuntimeAccess.BxRuntimeAccess.SkipUserSettings = True
        Settings.Load()
        Settings.ProgStudio.Surface.DockingLayout = ""
        Settings.ProgStudio.Statistics.FirstProgramStart = Now
        Settings.ProgStudio.Statistics.LastProgramStart = Now.AddMinutes(-1)
        Dim target As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), "ProShare")
        If Not Directory.Exists(target) Then
            CopyFolder(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProShare"), target)
            _createdProShare = target
        End If
        Window = New BxProgStudio()
        Window.Show()
        Application.DoEvents()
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

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Window.IsDisposed Then Window.Dispose()
        If _createdProShare IsNot Nothing AndAlso Directory.Exists(_createdProShare) Then Directory.Delete(_createdProShare, True)
    End Sub

End Class

<CollectionDefinition("IDE")>
Public Class IdeCollection
    Implements ICollectionFixture(Of IdeWindow)
End Class

''' <summary>What the tests share: temporary folders, waiting with the messages running, modal dialogs.</summary>
Public MustInherit Class IdeTest
    Implements IDisposable

    Private ReadOnly _folders As New List(Of String)

    Protected Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "idt-" & Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        _folders.Add(folder)
        Return folder
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each folder As String In _folders
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
    End Sub

    ''' <summary>Runs the messages until the condition holds (at most ten seconds); returns it.</summary>
    Protected Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddSeconds(10)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Application.DoEvents()
        Return condition()
    End Function

    ''' <summary>
    ''' Runs the action on the first open form of type T that the check accepts, once, while the
    ''' code that shows it (modally) runs: the way a user answers a dialog.
    ''' </summary>
    Protected Shared Function Answer(Of T As Form)(ready As Func(Of T, Boolean), action As Action(Of T)) As IDisposable
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                If form IsNot Nothing AndAlso form.Visible AndAlso ready(form) Then
                    timer.Stop()
                    action(form)
                End If
            End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>A click on the control, as the mouse gives it (its Click event and, for a radio button, its check).</summary>
    Protected Shared Sub Click(control As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, New Object() {EventArgs.Empty})
    End Sub

End Class
