Option Strict Off

Imports System
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO
Imports Bridalio.Shared.Util
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Software.RuntimeAccess
Imports Bridalio.Software
Imports Bridalio.Shared
Imports Bridalio.Shared.Utitilities

Module MainEntryPoint

    Public ProgExpress As MainForm

    Private Sub EnableVisualStyles()
        If BxOSInfo.IsWindowsXpOrBetter() Then
            Application.EnableVisualStyles()
        End If
    End Sub

    Private Sub StartFirstInstance(args As String())
        EnableVisualStyles()
        ' Holding Ctrl alone at startup skips user settings; Ctrl+Alt does not.
        BxRuntimeAccess.SkipUserSettings = (Control.ModifierKeys And Keys.Control) <> 0 And Not ((Control.ModifierKeys And Keys.Alt) <> 0)
        CALTAVEX.BxTemporaryFileProvider.ForceCleanUpTemporaryFiles()

        ' When settings are skipped, the saved language is not applied and the default language
        ' stays.
        If BxRuntimeAccess.SkipUserSettings = False Then StringProvider.Language = LocalizeTools.GetLanguageEnumForString(Settings.ProgExpress.Other.Language)

        ProgExpress = New MainForm
        ' Run blocks until the main window closes, so the single-instance controller in Main
        ' stays alive for the whole session. (Under Mono, ShowDialog disables the dock windows.)
        ' A constructor that failed has shown its error and closed, so disposed, the form.
        If Not ProgExpress.IsDisposed Then Application.Run(ProgExpress)
    End Sub

    Private Sub HandleUnexpectedExceptionAndQuit(ex As Exception)
        Using BugReportDialog = New BxBugReportDialog
            BugReportDialog.TheException = ex
            BugReportDialog.ShowExitApplicationButton = True
            ' Only an Abort result exits with code -1; otherwise Main continues to its Finally
            ' block.
            If BugReportDialog.ShowDialog() = System.Windows.Forms.DialogResult.Abort Then Environment.Exit(-1)
        End Using
    End Sub

    Public Sub Main(args As String())
        ' On Linux and macOS, UI-thread exceptions go to stderr instead of the default dialog. The
        ' mode must be set before any window is created.
        If BxOSInfo.IsLinuxOrMacOS Then
            AddHandler Application.ThreadException,
                Sub(s, te)
                    Console.Error.WriteLine("=== THREAD EXCEPTION (root cause) ===")
                    Console.Error.WriteLine(te.Exception.ToString())
                    Console.Error.WriteLine("=== END THREAD EXCEPTION ===")
                End Sub
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        End If
        Try
            Utitilities.BxLog.StartupLogFile = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop), "BxTestLog.txt")
            ' Startup logging is enabled only when BxTestLog.txt already exists on the desktop.
            Utitilities.BxLog.CreateStartupLogFile = File.Exists(Utitilities.BxLog.StartupLogFile)

            If Utitilities.BxLog.CreateStartupLogFile Then
                MsgBox("Test log file detected. The software will write log details into the file " & Environment.NewLine &
                       Utitilities.BxLog.StartupLogFile & "." & Environment.NewLine & Environment.NewLine & "To disable this feature again, rename or delete the file.", MsgBoxStyle.Exclamation, "Prog-Express")
            End If

            ' Disposing the controller when the first instance ends releases "instance.lock" for
            ' the next launch.
            Using instanceController As New BxSingleInstanceController("instance.lock")
                If instanceController.IsFirstInstance Then
                    ' Attached before the window opens, so later launches can forward their
                    ' arguments while it runs.
                    AddHandler instanceController.ArgumentsReceived, AddressOf ArgumentsReceived

                    StartFirstInstance(args)
                Else
                    ' A later launch only forwards its arguments and exits without opening a
                    ' window.
                    instanceController.SendArgumentsToRunningInstance(args)
                End If
            End Using
        Catch ex As Exception
            HandleUnexpectedExceptionAndQuit(ex)
        Finally
            If ProgExpress IsNot Nothing Then ProgExpress.Dispose()
        End Try
    End Sub

    Private Sub ArgumentsReceived(sender As Object, e As BxStringCollectionEventArgs)
        ' Arguments that arrive before the main form exists are dropped.
        If ProgExpress IsNot Nothing Then HandleCommandLineArgumentsThreadSafe(BxRemoteControl.PrepareArgumentLine(e.Data))
    End Sub

    Delegate Sub SendArgumentsDelegate(args As String)

    Private Sub HandleCommandLineArgumentsThreadSafe(argument As String)
        ' The event may be raised off the UI thread. Invoke re-enters this method on the UI thread
        ' and blocks until the commands are started.
        If ProgExpress.InvokeRequired Then
            Dim arg As New SendArgumentsDelegate(AddressOf HandleCommandLineArgumentsThreadSafe)
            ProgExpress.Invoke(arg, argument)
        Else
            ProgExpress.RemoteControl.ParseCommands(argument)
            ProgExpress.RemoteControl.StartNextCommand()
        End If
    End Sub

End Module
