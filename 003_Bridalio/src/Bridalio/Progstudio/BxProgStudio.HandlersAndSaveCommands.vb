Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.IO
Imports Bridalio.Compiler
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.Shared
Imports ActiproSoftware.Shared.UI
Imports Bridalio
Imports Bridalio.Shared
Imports Bridalio.Hardware
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Monitor
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Software
Imports Bridalio.Assembler.MCS51.Core

Namespace Bridalio.Progstudio
#Region "Mainform"

    Partial Public Class BxProgStudio
        Inherits System.Windows.Forms.Form
        Implements ILanguageObserver

#Region "Bearbeiten und Ansicht"

        Private Sub OnEditToolbarClick(ByVal e As Object, ByVal g As System.EventArgs)
            Dim editor As BxSourceEditor = EditorInfo.ActiveSourceEditor

            If editor Is Nothing Then
                Return
            End If

            ' The sender's identity picks the action. With no active source editor nothing
            ' happens.
            If e Is BtnComment Then
                editor.CommentSelectedLines()
            ElseIf e Is BtnUncomment Then
                editor.UncommentSelectedLines()
            ElseIf e Is BtnIndent Then
                ' Indent and dedent go through the editor's own buttons, so they behave exactly as
                ' when pressed there.
                editor.IndentButton.PerformActivate()
            ElseIf e Is BtnDedent Then
                editor.DedentButton.PerformActivate()
            End If
        End Sub

        Private Sub UpdateOpenAstViewVisibility(ByVal e As Object, ByVal g As TD.SandBar.MenuPopupEventArgs)
            ' Checked on every popup, so a change to GodMode shows without a restart.
            OpenAstViewButton.Visible = Settings.ProgStudio.Environment.GodMode
        End Sub

        Private Sub UpdateProjectWebsiteVisibility(ByVal e As Object, ByVal g As TD.SandBar.MenuPopupEventArgs)
            ProjectWebsiteMenuButton.Visible = Settings.ProgStudio.Environment.GodMode
        End Sub

        Private Sub HandleDragEnter(ByVal e As Object, ByVal g As DragEventArgs)
            ' Offers a link for any dragged data. The drop handler decides what is actually
            ' opened.
            g.Effect = DragDropEffects.Link
        End Sub

        Private Sub HandleFileDrop(ByVal e As Object, ByVal g As DragEventArgs)
            Dim formats As String() = g.Data.GetFormats()
            Dim files As Array
            Dim formatList As String = Join(formats, StringTable.StringTable.TwDuQa6R2s(43014))
            ' Asks for the data without conversion. Anything not in that format gives Nothing and
            ' the drop is ignored.
            files = CType(g.Data.GetData(StringTable.StringTable.TwDuQa6R2s(43022), False), Array)

            If files Is Nothing Then
                Return
            End If

            Dim fileName As String
            For Each fileName In files
                ' Only paths to existing files are opened. Directories fail File.Exists and are
                ' skipped.
                If File.Exists(fileName) Then
                    Projectmanager1.OpenFile(fileName, TD.SandDock.WindowOpenMethod.OnScreenActivate)
                End If
            Next
        End Sub

        Private Sub OnFlashFirmwareClick(ByVal e As Object, ByVal g As System.EventArgs)
            Using dialog As New FlashFirmwareDialog()
                dialog.ShowDialog()
            End Using
        End Sub

        Private Sub ResetWindowSize(ByVal e As Object, ByVal g As System.EventArgs)
            Me.Size = New Size(1024, 768)
        End Sub

        Private Sub OnDebugEnableClick(ByVal e As Object, ByVal g As System.EventArgs)
            Debugger.RefreshViews(True)
        End Sub

        Private Sub OnAutoSaveTimerTick(ByVal e As Object, ByVal g As System.EventArgs)
            ' Autosave runs only with an open project, autosave enabled and the studio outside
            ' debug mode.
            If Projectmanager1.Project IsNot Nothing AndAlso Settings.ProgStudio.ProjectandSystems.Autosave AndAlso Mode <> ProgStudioMode.DebugMode Then
                ' Picks one of two log messages by whether the configured interval exceeds 1. Both
                ' get the timer interval in whole minutes, e.g. 300000 ms gives 5 and 90000 ms
                ' gives 1.
                If Settings.ProgStudio.ProjectandSystems.AutoSaveIntervall > 1 Then
                    BxPsLog.TryWriteLine(StringTable.StringTable.TwDuQa6R2s(43042), New Object() {AutoSaveTimer.Interval \ 60000})
                Else
                    BxPsLog.TryWriteLine(StringTable.StringTable.TwDuQa6R2s(43156), New Object() {AutoSaveTimer.Interval \ 60000})
                End If
                Projectmanager1.SaveProject()
            End If
        End Sub

#End Region

#Region "Label Window"

        Private Sub OnShowLabelWindowClick(ByVal e As Object, ByVal g As System.EventArgs)
            WindowLabel.Open()
        End Sub

#End Region

#Region "RemoteEditors"

        Private Sub OnPreprocessorFileRequest(ByVal e As Object, ByVal g As BxPreprocessorRequestOfFileEventArgs)
            ' Control.Invoke runs the handler on the thread that owns this form and blocks the
            ' caller until it returns. This lets the preprocessor read editor state from another
            ' thread.
            Dim handler As New RequestFile(AddressOf ProvideModifiedFileContent)
            Invoke(handler, New Object() {e, g})
        End Sub

        Private Sub ProvideModifiedFileContent(ByVal e As Object, ByVal g As BxPreprocessorRequestOfFileEventArgs)
            ' Only a document that is open as a BxPsEditorContainer with unsaved changes answers
            ' the request. In every other case g is left as it came, including Handled.
            Dim document As TD.SandDock.TabbedDocument = GetTabbedDocumentByPath(g.FilePath)

            If Not document Is Nothing Then
                Dim container = TryCast(document, BxPsEditorContainer)
                If Not container Is Nothing AndAlso container.Editor.IsModified Then
                    ' Editor text is line-feed separated, so every Lf becomes CrLf before the
                    ' content is handed out.
                    g.Content = container.Editor.Text.Replace(ControlChars.Lf, ControlChars.CrLf)
                    g.Handled = True
                End If
            End If
        End Sub

#End Region

#Region "EditorEinstellungen"

        Public Sub EditorIsIdleingAferEdit(ByVal theEditor As BxSourceEditor)

        End Sub

#End Region

#Region "Lizenz Dialog"

        ' Die Lizenz wird ungültig.
        Private Sub OnClearActivationKeyClick(ByVal e As Object, ByVal g As System.EventArgs)
            If MsgBox("Lizenz wirklich löschen?" & System.Environment.NewLine & "Alle Lizenzinformationen gehen verloren.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Confirming overwrites the stored activation key with an empty string.
                Settings.ProgStudio.License.ActivationKey = ""
            End If
        End Sub

        Private Sub OnNoOpClick(ByVal e As Object, ByVal g As System.EventArgs)

        End Sub
#End Region

#Region "ProjectManager"

        Private Sub OnImportPs6Click(ByVal e As Object, ByVal g As System.EventArgs)
            Projectmanager1.ImportPS6File()
        End Sub

#End Region

#Region "BugReport"

        Private WithEvents BugReportDialog As BxBugReportDialog

        Private Sub OnPlaceholderClick(ByVal e As Object, ByVal g As EventArgs)

        End Sub

        Private Sub OnShowBugReportClick(ByVal e As Object, ByVal g As EventArgs)
            ' Only one report dialog exists at a time. A second click brings the open one to the
            ' front.
            If BugReportDialog Is Nothing Then
                BugReportDialog = New BxBugReportDialog
                ' A previously kept address is restored and marked to be kept again.
                If String.IsNullOrEmpty(Settings.ProgStudio.Bugs.ReporterEmail) = False Then
                    BugReportDialog.StoreEmailAddress = True
                    BugReportDialog.Email = Settings.ProgStudio.Bugs.ReporterEmail
                End If
            End If
            BugReportDialog.Show()
            BugReportDialog.BringToFront()
        End Sub

        Private Sub OnBugReportDialogClosing(ByVal e As Object, ByVal g As FormClosingEventArgs) Handles BugReportDialog.FormClosing
            ' An address is kept only while the dialog asks to store it. Otherwise any saved
            ' address is cleared.
            If BugReportDialog.StoreEmailAddress Then
                Settings.ProgStudio.Bugs.ReporterEmail = BugReportDialog.Email
            Else
                Settings.ProgStudio.Bugs.ReporterEmail = ""
            End If
            ' Dropping the reference makes the next click build a new dialog. That dialog then
            ' picks up the address saved here.
            BugReportDialog = Nothing
        End Sub

#End Region

#Region "SprachEinstellungen"

        Public Sub ApplyLanguageSettings()


            MenuBar1.Text = StringProvider.Strings.Menus.MainMenu


            UpdateDebugToolbar()

            TD.SandBar.SandBarLanguage.AddRemoveButtonsText = StringProvider.Strings.Menus.AddOrRemoveButtons

            ToolBarStandard.Text = StringProvider.Strings.Menus.Toolbars.Standard
            ToolBarStopwatch.Text = StringProvider.Strings.Stopwatch.Stopwatch


            BtnToolbars.Text = StringProvider.Strings.Menus.Toolbars.Toolbars
            BtnStandardToolbar.Text = StringProvider.Strings.Menus.Toolbars.Standard
            BtnStopwatchToolbar.Text = StringProvider.Strings.Stopwatch.Stopwatch

            BtnFile.Text = StringProvider.Strings.Menus.File

            BtnEdit.Text = StringProvider.Strings.Menus.Edit

            BtnView.Text = StringProvider.Strings.Menus.View

            BtnProject.Text = StringProvider.Strings.Menus.Project

            BtnDebug.Text = StringProvider.Strings.Menus.Debug

            ExtraMenu.Text = StringProvider.Strings.Menus.Extra

            BtnWindow.Text = StringProvider.Strings.Menus.Window

            BtnHelp.Text = StringProvider.Strings.Menus.Help


            SpeedBtnNewProject.ToolTipText = StringProvider.Strings.ProjectManager.Commands.NewProject
            SpeedBtnOpenProject.ToolTipText = StringProvider.Strings.Files.OpenProject
            SpeedBtnOpenFile.ToolTipText = StringProvider.Strings.Files.OpenFile
            SpeedBtnSave.ToolTipText = StringProvider.Strings.Files.Save
            SpeedBtnSaveAll.ToolTipText = StringProvider.Strings.Files.SaveAll
            SpeedBtnCut.ToolTipText = StringProvider.Strings.Edit.Cut
            SpeedBtnCopy.ToolTipText = StringProvider.Strings.Edit.Copy
            SpeedbtnPaste.ToolTipText = StringProvider.Strings.Edit.Paste
            SpeedBtnDelete.ToolTipText = StringProvider.Strings.Edit.Delete
            SpeedBtnUndo.ToolTipText = StringProvider.Strings.Edit.Undo
            SpeedBtnRedo.ToolTipText = StringProvider.Strings.Edit.Redo
            SpeedBtnFind.ToolTipText = StringProvider.Strings.SearchReplaceAndFilter.Search
            SpeedBtnISP.ToolTipText = StringProvider.Strings.ISP.ISPFlip
            SpeedBtnErrorList.ToolTipText = StringProvider.Strings.Windows.Errors.ErrorList
            SpeedBtnProjectManager.ToolTipText = StringProvider.Strings.ProjectManager.Projectmanager
            SpeedBtnOutput.ToolTipText = StringProvider.Strings.Windows.Output.Output
            SpeedBtnMnemonics.ToolTipText = StringProvider.Strings.Windows.MnemonicsInfo.MnemonicsInfo
            SpeedBtnBreakpointList.ToolTipText = StringProvider.Strings.Debug.Breakpoints
            SpeedBtnLocals.ToolTipText = StringProvider.Strings.Windows.Watch.Locals
            SpeedBtnWatch1.ToolTipText = StringProvider.Strings.Windows.Watch.Watch & 1
            ' The window title copies the tooltip, so the tooltip must be set first. Each watch
            ' gets its number appended, e.g. Watch & 2 gives "Watch2" if the string is "Watch".
            WindowWatch1.Text = SpeedBtnWatch1.ToolTipText
            SpeedBtnWatch2.ToolTipText = StringProvider.Strings.Windows.Watch.Watch & 2
            WindowWatch2.Text = SpeedBtnWatch2.ToolTipText
            SpeedBtnWatch3.ToolTipText = StringProvider.Strings.Windows.Watch.Watch & 3
            WindowWatch3.Text = SpeedBtnWatch3.ToolTipText
            SpeedBtnRam.ToolTipText = StringProvider.Strings.Microcontroller.IData
            SpeedBtnXRam.ToolTipText = StringProvider.Strings.Microcontroller.ExternalRam

            SpeedBtnMonitor.ToolTipText = StringProvider.Strings.Windows.Monitor.Monitor
            SpeedBtnStartStopwatch.ToolTipText = StringProvider.Strings.Stopwatch.StartStopwatch
            SpeedBtnPauseStopwatch.ToolTipText = StringProvider.Strings.Stopwatch.StopStopwatch
            SpeedBtnStopStopwatch.ToolTipText = StringProvider.Strings.Stopwatch.ResetStopwatch
            SpeedBtnStopwatchBase.ToolTipText = StringProvider.Strings.Stopwatch.ToogleMachineCyclesµS

            ' Dockcontrollers
            WindowProjectManager.Text = StringProvider.Strings.ProjectManager.Projectmanager
            WindowMnemonicsInfo.Text = StringProvider.Strings.Windows.MnemonicsInfo.MnemonicsInfo
            WindowOutput.Text = StringProvider.Strings.Windows.Output.Output


            WindowErrors.Text = StringProvider.Strings.Windows.Errors.ErrorList
            ' With entries present the count is appended, e.g. 3 entries give "Error List (3)" for
            ' that string.
            If WindowErrors.List.AllEntryCount > 0 Then
                WindowErrors.Text &= String.Format(" ({0})", WindowErrors.List.AllEntryCount)
            End If

            WindowMonitor.Text = StringProvider.Strings.Windows.Monitor.Monitor
            WindowBreakpoints.Text = StringProvider.Strings.Debug.Breakpoints
            WindowRam.Text = StringProvider.Strings.Microcontroller.IData
            WindowXRam.Text = StringProvider.Strings.Microcontroller.ExternalRam

            WindowLocals.Text = StringProvider.Strings.Windows.Watch.Locals
            SpeedLabelStopwatch.ToolTipText = StringProvider.Strings.Stopwatch.StopwatchDisplay
            BtnSetActive.Text = StringProvider.Strings.ProjectManager.Commands.SetCurrentSystemActive

            MonitorMenuHolder.LanguageChanged(Me)
            mBreakpoints.LanguageChanged(Me)
            RamWindow.LanguageChanged(Me)

            ExternalRAMWindow.LanguageChanged(Me)

            mStartpage.StartPageControl.LanguageChanged(Me)

            ' These SandDock texts are shared settings and affect every docking window, not only
            ' this form.
            TD.SandDock.SandDockLanguage.AutoHideText = StringProvider.Strings.Windows.AutoHide
            TD.SandDock.SandDockLanguage.CloseText = StringProvider.Strings.Common.Close

        End Sub

#End Region

#Region "Suchen und ersetzen"

        Private Sub InitializeFindStrategies()
            ' Maps each search location to the strategy that serves it. Every call also adds the
            ' three dialog handlers again, so this must run only once or each click is handled
            ' twice.
            mFindStrategies = New Dictionary(Of SearchLocations, IBxProgstudioFindStrategy)()
            mFindStrategies.Add(SearchLocations.File, New FindInCurrentDocument(Me))
            mFindStrategies.Add(SearchLocations.System, New FindInCurrentSystem(Me))
            mFindStrategies.Add(SearchLocations.Project, New FindInCurrentProject(Me))

            AddHandler mSearchDialog.ReplaceAllClicked, AddressOf OnReplaceAllClicked
            AddHandler mSearchDialog.ReplaceClicked, AddressOf OnReplaceClicked
            AddHandler mSearchDialog.SearchClicked, AddressOf OnSearchClicked
            AddHandler mSearchDialog.VisibleChanged, AddressOf UpdateSearchLocations

        End Sub

        Private Sub OnSearchClicked(ByVal e As Object, ByVal g As SearchEventArgs)
            ' A location with no registered strategy is ignored without a message.
            If mFindStrategies.ContainsKey(g.Options.SearchLocation) Then

                Dim ergebnis = mFindStrategies(g.Options.SearchLocation).Find(g.Options)

                If Not ergebnis.Success Then
                    MsgBox(String.Format(StringProvider.Strings.SearchReplaceAndFilter.XNotFound, g.Options.SearchPattern), MsgBoxStyle.Information, Application.ProductName)
                End If
            End If

        End Sub

        Private Sub UpdateSearchLocations(ByVal e As Object, ByVal g As EventArgs)
            ' Starts with no flags set and adds the locations that are usable right now.
            Dim Suchort As SearchLocations = 0

            If Not EditorInfo.ActiveEditor Is Nothing Then
                Suchort = Suchort Or SearchLocations.File
            End If

            If Not Projectmanager1.Project Is Nothing Then
                Suchort = Suchort Or SearchLocations.Project
                ' The current system is offered only when the open project has at least one
                ' system.
                If Projectmanager1.Project.SystemCount > 0 Then
                    Suchort = Suchort Or SearchLocations.System
                End If
            End If

            SearchDialog.SearchLocation.SetAvailableSearchLocations(Suchort)
        End Sub

        ''' <summary>
        ''' Each pass runs Find for the chosen location, then replaces the active editor's selection
        ''' if it matches the options. The loop stops at the first Find that fails. A location
        ''' without a strategy skips the loop and reports 0.
        ''' </summary>
        Private Sub OnReplaceAllClicked(ByVal e As Object, ByVal g As SearchEventArgs)
            Dim editor As IEditor
            Dim Ergebnis As BxFindReplaceResult
            Dim AnzahlErsetzungen As Integer

            If mFindStrategies.ContainsKey(g.Options.SearchLocation) Then

                Dim service = mFindStrategies(g.Options.SearchLocation)

                Do
                    Ergebnis = mFindStrategies(g.Options.SearchLocation).Find(g.Options)
                    editor = EditorInfo.ActiveEditor

                    If Not editor Is Nothing Then
                        If MatchesSelectedText(g.Options, editor.SelectedText) Then
                            editor.SelectedText = g.Options.ReplacePattern
                            AnzahlErsetzungen += 1
                            ' Lets pending window messages run between replacements, so the editor
                            ' repaints during long runs.
                            Application.DoEvents()
                        End If
                    End If

                Loop Until Ergebnis.Success = False

            End If

            MsgBox(String.Format(StringProvider.Strings.SearchReplaceAndFilter.ReplacedXOccurrences, AnzahlErsetzungen), MsgBoxStyle.Information, My.Application.Info.ProductName)
        End Sub

        ''' <summary>
        ''' Runs the search options against the selected text alone. Replacing therefore happens
        ''' only when the current selection is itself a match, as a whole: a larger selection that
        ''' merely contains a match is none. A null or empty selection is never a match.
        ''' </summary>
        Private Function MatchesSelectedText(ByVal mOptions As BxFindReplaceOptions, ByVal mSelection As String) As Boolean
            If String.IsNullOrEmpty(mSelection) Then Return False
            Dim Match As BxFindReplaceResult
            Dim Finder As New BxTextSearcher

            Finder.Text = mSelection

            Match = Finder.Find(mOptions)

            Return Match.Success AndAlso Match.Text = mSelection

        End Function

        Private Sub OnReplaceClicked(ByVal e As Object, ByVal g As SearchEventArgs)

            Dim editor As IEditor = EditorInfo.ActiveEditor

            If Not editor Is Nothing Then
                ' Replacing comes before the next search so that Find moves on to the following
                ' occurrence.
                If MatchesSelectedText(g.Options, editor.SelectedText) Then
                    editor.SelectedText = g.Options.ReplacePattern
                End If
            End If

            Call OnSearchClicked(Me, g)


        End Sub
#End Region


    End Class
#End Region

#Region "Neu"

    Public Class SaveAllCommand
        Inherits SaveCommandBase

        Public Overloads Overrides Sub Execute()
            ' Saves only editors with unsaved changes.
            For Each Editor As IEditor In ProgStudio.EditorInfo.Editors
                If Editor.IsModified Then
                    OnFileSave(Editor)
                End If
            Next
        End Sub

        Public Sub New(ByVal owner As BxProgStudio)
            MyBase.New(owner)
            ' The menu entry and the toolbar button both run the same command.
            AddHandler ProgStudio.BtnSaveAll.Activate, AddressOf OnExecute
            AddHandler ProgStudio.SpeedBtnSaveAll.Activate, AddressOf OnExecute
        End Sub
    End Class

    Public Class SaveAsCommand
        Inherits SaveCommandBase

        ''' <summary>
        ''' FilterIndex of a SaveFileDialog is 1-based. Cases 1 to 3 follow the order of the entries
        ''' in the hex editor filter string, and any other index falls back to IntelNormal.
        ''' </summary>
        Private Shared Function GetHexFileFormatIndex(ByVal index As Integer) As Bridalio.Shared.HexFileFormat
            Select Case index
                Case 1
                    Return HexFileFormat.Intel
                Case 2
                    Return HexFileFormat.Motorola
                Case 3
                    Return HexFileFormat.StraightHex
                Case Else
                    Return HexFileFormat.Intel
            End Select
        End Function


        Private Function GetFilterString(ByVal editor As IEditor) As String
            ' The first matching type wins, so the order of these cases decides the filter for an
            ' editor that fits more than one.
            Select Case True
                Case TypeOf editor Is BxHexeditor
                    Return Bridalio.Localizer.StringProvider.Strings.Files.Filter.HexeditorFiles
                Case TypeOf editor Is BxSourceEditor
                    Return Bridalio.Localizer.StringProvider.Strings.Files.Filter.SourceEditor
                Case TypeOf editor Is BxRichtexteditor
                    Return Bridalio.Localizer.StringProvider.Strings.Files.Filter.RichtextEditor
                Case Else
                    Return Bridalio.Localizer.StringProvider.Strings.Files.Filter.AllFilesFilter
            End Select
        End Function


        Public Overloads Overrides Sub Execute()
            Dim editor As IEditor = Nothing

            If ProgStudio.EditorInfo.TryToGetActiveEditor(editor) = False Then
                Exit Sub
            End If
            Using dialog = New SaveFileDialog()

                dialog.Filter = GetFilterString(editor)

                ' The dialog starts at the current file only if it exists on disk. Unsaved new
                ' files get the dialog defaults.
                If String.IsNullOrEmpty(editor.FileName) = False AndAlso File.Exists(editor.FileName) Then
                    dialog.FileName = Path.GetFileName(editor.FileName)
                    dialog.InitialDirectory = Path.GetDirectoryName(editor.FileName)
                End If

                If dialog.ShowDialog() = DialogResult.OK Then
                    ' Only a BxHexeditor picks its format from the chosen filter. Every other
                    ' editor passes IntelExtended.
                    Dim fileFormat As HexFileFormat = HexFileFormat.Intel

                    If TypeOf editor Is BxHexeditor Then fileFormat = GetHexFileFormatIndex(dialog.FilterIndex)

                    OnFileSave(editor, dialog.FileName, fileFormat)

                End If
            End Using
        End Sub

        Public Sub New(ByVal owner As BxProgStudio)
            MyBase.New(owner)
            AddHandler ProgStudio.BtnSaveAs.Activate, AddressOf OnExecute
        End Sub
    End Class


    Public Class SaveCommand
        Inherits SaveCommandBase

        Public Overloads Overrides Sub Execute()
            Dim editor As IEditor = Nothing

            If ProgStudio.EditorInfo.TryToGetActiveEditor(editor) Then
                OnFileSave(editor)
            End If

        End Sub

        Public Sub New(ByVal owner As BxProgStudio)
            MyBase.New(owner)
            AddHandler ProgStudio.BtnSave.Activate, AddressOf OnExecute
            AddHandler ProgStudio.SpeedBtnSave.Activate, AddressOf OnExecute
        End Sub
    End Class


#End Region



End Namespace
