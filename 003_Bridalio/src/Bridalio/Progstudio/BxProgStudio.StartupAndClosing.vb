#Region " Usings "

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading

Imports Bridalio.Localizer
Imports TD.SandBar
Imports TD.SandDock

Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Parser
Imports Bridalio.Parser.ObjectCodeVariable
Imports Bridalio.Presentation
Imports Bridalio.Software
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Cells

#End Region

Namespace Bridalio.Progstudio

    Partial Public Class BxProgStudio

#Region " Internal  "

        ''' <summary>
        ''' Looks for "Tools" next to the executable first. If it is not there, moves up to the
        ''' parent of the startup folder, and if that parent ends in "\bin", to the folder above it.
        ''' For example, C:\App\bin\Debug gives C:\App\Tools. If nothing is found, it shows a
        ''' message and returns an empty string, so callers must check for empty.
        ''' </summary>
        Public Shared Function GetToolsFolderPath() As String
            Dim path As String = IO.Path.Combine(Application.StartupPath, "Tools")
            If (IO.Directory.Exists(path) = False) Then
                path = Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar))
                If (path.EndsWith(IO.Path.DirectorySeparatorChar & "bin")) Then
                    path = IO.Path.Combine(path.Substring(0, path.LastIndexOf(IO.Path.DirectorySeparatorChar)), "Tools")
                Else
                    path = IO.Path.Combine(path, "Tools")
                End If
            End If
            If (IO.Directory.Exists(path) = False) Then
                MsgBox("The tools folder could not be found.", MsgBoxStyle.Critical, My.Application.Info.ProductName)
                path = String.Empty
            End If
            Return path
        End Function

        Private Sub HandleStartupLoaded(ByVal sender As System.Object, ByVal e As System.EventArgs)
            BxSplashscreen.Progress = 1
            BxSplashscreen.StatusText = String.Format(StringProvider.Strings.Startup.XCompletlyLoaded, My.Application.Info.ProductName)
            Try
                BxSplashscreen.CloseForm()

                ' A False result from either licence check closes the form and exits before any
                ' layout, project or settings work below runs.
                If (Registration.checkIfDemoTimeExeeded() = False) Then
                    Me.Close()
                    Application.Exit()
                    Return
                End If
                If (Registration.CheckIfSerialNumberIsValid() = False) Then
                    Me.Close()
                    Application.Exit()
                    Return
                End If

            Finally
            End Try
            Mode = ProgStudioMode.DesignMode
            Bridalio.Shared.Drawing.FormEffects.Fade(Me, 20, 0.0F, 1.0F, 250)

            ' wiederherstellen der Fensterpositionen und -größen falls dies bestimmt wurde
            If (Settings.ProgStudio.Surface.RestoreLayoutAfterRestart AndAlso (ModifierKeys And System.Windows.Forms.Keys.Control) <> System.Windows.Forms.Keys.Control) Then
                ' This is reached only when layout restore is enabled and Ctrl is not held.
                ' Holding Ctrl at startup keeps the default layout.
                BxSplashscreen.StatusText = StringProvider.Strings.Presentation.DockingAndLayout.LoadingUserLayout
                ' An empty stored layout leaves the default docking as it is.
                If (String.IsNullOrEmpty(Settings.ProgStudio.Surface.DockingLayout) = False) Then
                    SandDockManager1.SetLayout(Settings.ProgStudio.Surface.DockingLayout)
                End If

            End If

            Dim ags() As String = System.Environment.GetCommandLineArgs()

            If (ags.Length > 1 AndAlso ags(1).EndsWith(".ps6project", StringComparison.InvariantCultureIgnoreCase) AndAlso IO.File.Exists(ags(1))) Then
                Projectmanager1.OpenProject(ags(1))
            ElseIf (ags.Length > 2 AndAlso ags(1) = "-p" AndAlso IO.File.Exists(ags(2))) Then
                Projectmanager1.OpenProject(ags(2))
            ElseIf Settings.ProgStudio.Projectmanager.AutoloadLastProject = True Then
                ' letztes geöffnetes Projekt öffnen
                Dim path As String = Settings.ProgStudio.Projectmanager.LastProjectPath
                If (String.IsNullOrEmpty(path) = False AndAlso IO.File.Exists(path) = True) Then
                    Projectmanager1.OpenProject(path)
                End If
            End If

            If Settings.ProgStudio.Surface.ShowStartpage Then
                mStartpage.Open()
            Else
                mStartpage.Close()
            End If

            RecentFiles = New RecentFiles(BtnRecentFiles, BtnRecentProjects, Projectmanager1, mStartpage.StartPageControl.ListView1)

            RecentFiles.Refresh()

            Settings.ProgStudio.Statistics.LastProgramStart = Now

            ApplyAutoSaveSettings()

            ' The number bases are stored as integers and cast back to BxNumberBase. OnClosed
            ' writes them with CInt, so the values round-trip.
            WatchWindows.Watch1.Numberbase = CType(Settings.ProgStudio.Debugger.BaseWatch1Window, BxNumberBase)
            WatchWindows.Watch2.Numberbase = CType(Settings.ProgStudio.Debugger.BaseWatch2Window, BxNumberBase)
            WatchWindows.Watch3.Numberbase = CType(Settings.ProgStudio.Debugger.BaseWatch3Window, BxNumberBase)
            WatchWindows.Locals.Numberbase = CType(Settings.ProgStudio.Debugger.BaseLocalsWindow, BxNumberBase)
            RamWindow.NumberBase = CType(Settings.ProgStudio.Debugger.BaseRamWindow, BxNumberBase)
            ExternalRAMWindow.NumberBase = CType(Settings.ProgStudio.Debugger.BaseExternalRamWindow, BxNumberBase)
            BxGlobalLabelViewCtrl1.ProgStudio = Me
            If Settings.ProgStudio.Environment.CheckForUpdatesOnStartup Then
                LaunchUpdateCheck(True)
            End If

            ApplySettings()
        End Sub

        ''' <summary>
        ''' The formats are set on the FastIntegerCell type, so they apply to every cell.
        ''' UpdateSfrHexFormats(True) then lets the SFR display pick them up.
        ''' </summary>
        Public Sub ApplySettings()
            If Settings.ProgStudio.Debugger.ShowLeadingZeros = True Then
                FastIntegerCell.Uint8HexFormat = "00"
                FastIntegerCell.Uint16HexFormat = "0000"
                FastIntegerCell.Uint32HexFormat = "h00 00 00 00"
            Else
                FastIntegerCell.Uint8HexFormat = "X"
                FastIntegerCell.Uint16HexFormat = "X"
                FastIntegerCell.Uint32HexFormat = "h0"
            End If
            Debugger.UpdateSfrHexFormats(True)
        End Sub

#End Region

        ''' <summary>
        ''' Returns the full path of the first VSUpdateSetup.exe found in the candidate folders, or
        ''' Nothing if there is none.
        ''' </summary>
        Private Function FindExecutableInAppFolders() As String
            Dim setupFound As Boolean
            Dim path As String = Nothing
            Dim paths() As String = {Application.StartupPath, Application.StartupPath & "\VSUpdateSetup.exe"}
            For i As Integer = 0 To paths.Length - 1
                If (IO.Directory.Exists(paths(i))) Then
                    path = IO.Path.Combine(paths(i), "VSUpdateSetup.exe")
                    If (IO.File.Exists(path)) Then
                        setupFound = True
                    Else
                        path = Nothing
                    End If
                End If
                If setupFound Then Exit For
            Next
            Return path
        End Function

        Friend Sub LaunchUpdateCheck(ByVal autoinstall As Boolean)
            BxPsLog.TryWriteLine("Running Updater")
            Dim setupPath As String = FindExecutableInAppFolders()
            ' If the updater is missing, an error is shown and nothing is started.
            If (setupPath Is Nothing) Then
                Dim msg As String = String.Format(StringProvider.Strings.Files.Messages.FileXNotFound, "VSUpdateSetup.exe")
                MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Return
            End If

            ' The install folder is quoted so startup paths with spaces stay one argument. For
            ' example, C:\Program Files\X becomes /installDir="C:\Program Files\X".
            Dim args As String = String.Format("/installDir=""{0}"" /ProgressOnly /autoclose /closeapps ""progstudio.exe""", Application.StartupPath)
            If (autoinstall) Then
                args += " /quiet"
            End If

            Dim pInfo As ProcessStartInfo = New ProcessStartInfo
            pInfo.FileName = setupPath
            pInfo.Arguments = args
            ' The updater runs as a separate process. This method does not wait for it.
            Process.Start(pInfo)
        End Sub

        Friend Sub ApplyAutoSaveSettings()
            ' The timer is stopped first so the new interval takes effect on a fresh start. It is
            ' re-enabled only when Autosave is set.
            AutoSaveTimer.Enabled = False
            If (Settings.ProgStudio.ProjectandSystems.AutoSaveIntervall > 0) Then
                ' The interval is stored in minutes and converted to milliseconds. For example, 5
                ' becomes 300000.
                AutoSaveTimer.Interval = 60000 * Settings.ProgStudio.ProjectandSystems.AutoSaveIntervall
            Else
                ' A value of zero or less falls back to one minute. The Windows Forms Timer
                ' rejects an Interval below 1.
                AutoSaveTimer.Interval = 60000
            End If
            AutoSaveTimer.Enabled = Settings.ProgStudio.ProjectandSystems.Autosave
        End Sub

        Friend Sub OpenFileFromDialog()

            Using openFileDialog1 As New OpenFileDialog()
                openFileDialog1.Filter = StringProvider.Strings.Files.Filter.AllProgstudioFiles


                openFileDialog1.Title = StringProvider.Strings.Files.OpenFile
                If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
                    Projectmanager1.OpenFile(openFileDialog1.FileName, CType(3, WindowOpenMethod))
                End If
            End Using

        End Sub


        ''' <summary>
        ''' Matches each tab's first child editor by file name, ignoring case. The comparison is on
        ''' the exact string, so other spellings of the same path do not match. Returns Nothing when
        ''' no tab matches or when the matching tab is not a BxPsEditorContainer.
        ''' </summary>
        Public Function GetTabbedDocumentByPath(ByVal filePath As String) As BxPsEditorContainer
            Dim seditor As IEditor

            For Each ctrl As DockControl In Me.SandDockManager1.GetDockControls(DockSituation.Document)
                Dim mdi As TabbedDocument = TryCast(ctrl, TabbedDocument)
                If (mdi IsNot Nothing AndAlso mdi.Controls.Count > 0) Then
                    seditor = TryCast(mdi.Controls(0), IEditor)

                    If (seditor IsNot Nothing) Then
                        Dim tmp As String = seditor.FileName

                        If (String.Equals(tmp, filePath, StringComparison.InvariantCultureIgnoreCase) = True) Then
                            Return TryCast(mdi, BxPsEditorContainer)
                        End If
                    End If
                End If
            Next
            Return Nothing
        End Function

#Region " Dispose "

        ''' <summary>
        ''' Called before the window gets closed 
        ''' </summary>
        ''' <param name="e">empty</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)

            e.Cancel = False

            ' The layout is captured before any prompt. It is stored in settings even if the close
            ' is cancelled later.
            Settings.ProgStudio.Surface.DockingLayout = SandDockManager1.GetLayout()
            If (Me.Mode = ProgStudioMode.DebugMode) Then
                ' wenn es einen debugger mode gibt...
                If (MsgBox(StringProvider.Strings.Debug.StopDebuggerQuestion, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.No) Then
                    e.Cancel = True
                Else
                    ' Debugger wird nun beendet da Zustimmung erfolgte
                    Debugger.Stop(True)

                    ' Stop is repeated every 200 ms, with DoEvents between tries, until the
                    ' debugger reports Off. There is no time limit, so closing waits as long as
                    ' the debugger takes.
                    While (Debugger.Mode <> BxDebuggerMode.Off)
                        Thread.Sleep(200)
                        Debugger.Stop(True)
                        Application.DoEvents()
                    End While


                End If


            End If


            ' The save prompt appears only if the debugger prompt did not cancel. Yes runs the
            ' SaveAll command, No closes without saving, and Cancel stops the close.
            If (e.Cancel = False AndAlso DocumentsModified = True) Then
                Dim result As DialogResult = CType(MsgBox(StringProvider.Strings.Documents.SaveAllOpenDocuments, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, My.Application.Info.ProductName), DialogResult)
                Select Case result
                    Case DialogResult.Yes
                        CommandManager.GetCommand(PsCommands.SaveAll).Execute()
                    Case DialogResult.No
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
            End If


            If (e.Cancel = False) Then
                ' The window is only hidden here. OnClosed stores the settings afterwards.
                Me.Visible = False

                BxPsLog.TryWriteLine("Close ProgStudio done!")

            End If
        End Sub

        ''' <summary>
        ''' called when the main window is closed
        ''' </summary>
        ''' <param name="e">empty</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnClosed(ByVal e As EventArgs)


            If (Projectmanager1.Project IsNot Nothing) Then
                Settings.ProgStudio.Projectmanager.LastProjectPath = Projectmanager1.Project.FileSystemPath
            Else
                ' An empty path makes the autoload at startup skip opening a project.
                Settings.ProgStudio.Projectmanager.LastProjectPath = String.Empty
            End If

            Projectmanager1.SaveProject()
            Settings.ProgStudio.Debugger.BaseExternalRamWindow = CInt(ExternalRAMWindow.NumberBase)
            Settings.ProgStudio.Debugger.BaseLocalsWindow = CInt(Watchlists.Locals.Numberbase)
            Settings.ProgStudio.Debugger.BaseRamWindow = CInt(RamWindow.NumberBase)
            Settings.ProgStudio.Debugger.BaseWatch1Window = CInt(WatchWindows.Watch1.Numberbase)
            Settings.ProgStudio.Debugger.BaseWatch2Window = CInt(WatchWindows.Watch2.Numberbase)
            Settings.ProgStudio.Debugger.BaseWatch3Window = CInt(WatchWindows.Watch3.Numberbase)

            Settings.ProgStudio.Surface.LastWindowBounds = Bounds
            Settings.ProgStudio.Surface.LastWindowState = WindowState
            SandBarManager1.GetLayout(True)

            ' Settings are saved once, after all values above are stored. Anything changed after
            ' this point is not persisted.
            Settings.Save()


            MyBase.OnClosed(e)
        End Sub

#End Region

#Region " Events "


        ''' <summary>
        ''' Only design and debug modes change the status text. The event is raised for every mode.
        ''' </summary>
        Protected Sub OnModeChanged(ByVal e As EventArgs)
            Select Case Mode
                Case ProgStudioMode.DesignMode
                    StatusMode.Text = StringProvider.Strings.Common.Ready
                Case ProgStudioMode.DebugMode
                    StatusMode.Text = StringProvider.Strings.Debug.Debugging
            End Select
            RaiseEvent ModeChanged(Me, e)
        End Sub

        Private Sub OnBuildStarted(ByVal sender As Object, ByVal e As EventArgs)
            StatusMode.Text = StringProvider.Strings.Assembler.Building
        End Sub

        Private Sub OnAssemblerMessage(ByVal sender As Object, ByVal e As Bridalio.MCS51.Assembler.AssemblerMessageEventArgs)
            OutputWindow.AddLine(e.Message)
        End Sub

        ''' <summary>
        ''' Trims the text and collapses every run of whitespace to one space. For example, "  a
        ''' \t\n b " becomes "a b". Nothing or an empty string is returned unchanged.
        ''' </summary>
        Private Function NormalizeText(ByVal str As String) As String
            If (String.IsNullOrEmpty(str) = False) Then
                str = Trim(str)
                str = Regex.Replace(str, "\s+", " ")
            End If
            Return str
        End Function

#Region "Handle Debugs"

        '''
        ''' <summary>
        ''' handles the debugfeatures
        ''' </summary>
        '''
        Friend Sub HandleBreakpointIndicatorClick(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.IndicatorEventArgs)
            ' Den Haltepunkttyp der entfernt werden soll....
            Dim debuginfo As Bridalio.MCS51.Assembler.DebugInfoEntry = TryCast(e.Indicator.Tag, Bridalio.MCS51.Assembler.DebugInfoEntry)
            If (debuginfo IsNot Nothing) Then
                ' Only the Enabled bit is cleared, and the other BreakpointInfo flags are kept. An
                ' indicator whose tag is not a DebugInfoEntry is ignored.
                debuginfo.BreakpointInfo = debuginfo.BreakpointInfo And Not Bridalio.MCS51.Assembler.BreakpointInfo.Enabled
            End If
        End Sub

#End Region

#Region " Handle Settings changed"
        ''' <summary>
        ''' Runs for every property change. Tooltip and main-file options are reapplied each time,
        ''' the monitor check box only for "UpdateMonitor", and language settings always.
        ''' </summary>
        Private Sub OnProjectSettingsChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
            If (Projectmanager1 IsNot Nothing) Then
                Projectmanager1.ShowNodeTooltips = Settings.ProgStudio.Projectmanager.ShowTooltipps
                Projectmanager1.TryToLoadMainAsmIfNoFilesAreOpen = Settings.ProgStudio.Projectmanager.TryToLoadMain
            End If
            If (e.PropertyName = "UpdateMonitor") Then
                MonitorMenuHolder.BtnMonitorEnabled.Checked = Settings.ProgStudio.Debugger.UpdateMonitor
            End If
            ApplyLanguageSettings()
        End Sub

#End Region

#Region "Splashscreen"

        Private Sub ShowSplashScreen(ByVal sender As Object, ByVal e As EventArgs)
            BxSplashscreen.OpenSplashScreen(BxProducts.ProgStudio)
        End Sub

        Private Sub HideSplashScreen(ByVal sender As Object, ByVal e As EventArgs)
            BxSplashscreen.CloseForm()
        End Sub

#End Region

        Private Sub UpdateDebugToolbar()


            ToolBarDebug.Text = StringProvider.Strings.Menus.Debug
            BtnDebugToolbar.Text = StringProvider.Strings.Debug.Debug
            SpeedBtnDebugStart.ToolTipText = StringProvider.Strings.Common.Start
            SpeedBtnDebugPause.ToolTipText = StringProvider.Strings.Debug.Pause
            SpeedBtnDebugStop.ToolTipText = StringProvider.Strings.Common.Stop
            SpeedBtnDebugStep.ToolTipText = StringProvider.Strings.Debug.SingleStep
            SpeedLblMC.ToolTipText = StringProvider.Strings.Debug.DisplayMachineCycles
            SpeedLblPC.ToolTipText = StringProvider.Strings.Debug.DisplayProgramCounter

        End Sub

#End Region

    End Class

End Namespace
