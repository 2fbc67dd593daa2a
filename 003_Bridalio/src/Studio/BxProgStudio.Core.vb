Imports System.ComponentModel
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports TD.SandBar
Imports TD.SandDock
Imports WeifenLuo.WinFormsUI.Docking

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The core of the main window: the constructor, which fills the dock windows the designer
    ''' leaves empty, creates the commands and joins the menu and tool bar events to their
    ''' handlers, and the members the other parts of the IDE call.
    ''' </summary>
    Partial Public Class BxProgStudio
        Implements ILanguageObserver

#Region " Parts of the window "

        Friend CommandManager As PSCommandFactory
        Friend WatchWindows As BxProgstudioWatchlists
        Friend RamWindow As RamList
        Friend ExternalRAMWindow As ExternalRam
        Friend RegisterWindow As BxMemoryView
        Friend StopwatchControl As Stopwatch
        Friend Monitor As MonitorControl
        Friend mOutput As OutputList
        Friend mBreakpoints As BreakpointList
        Friend mStudioInfo As BxPsEditorInfo
        Friend mRecentfiles As RecentFiles
        Friend MnemonicsViewer As BxMnemonicsViewer
        Friend Documents As DocumentFactory
        Private mProgMode As ProgStudioMode
        Private mFindStrategies As Dictionary(Of SearchLocations, IBxProgstudioFindStrategy)

        ''' <summary>What the IDE does after the running build: show its errors, start debugging or nothing.</summary>
        Friend PendingAfterBuildAction As AfterBuildAction

        ''' <summary>The dock layout as the designer made it, taken before any stored layout is applied.</summary>
        Private mDefaultLayout As String

        ''' <summary>The window the output of builds and tools goes to.</summary>
        Public ReadOnly Property OutputWindow() As OutputList
            Get
                Return mOutput
            End Get
        End Property

        ''' <summary>The monitor window, which holds the monitor's tool bar and its enable button.</summary>
        Public ReadOnly Property MonitorMenuHolder() As MonitorControl
            Get
                Return Monitor
            End Get
        End Property

        ''' <summary>The recent files and projects (menus and start page).</summary>
        Friend Property RecentFiles() As RecentFiles
            Get
                Return mRecentfiles
            End Get
            Set(ByVal value As RecentFiles)
                mRecentfiles = value
            End Set
        End Property

        ''' <summary>The language of the menus and windows; setting it tells every language observer.</summary>
        Public Property InterfaceLanguage() As LanguageEnum
            Get
                Return StringProvider.Language
            End Get
            Set(ByVal value As LanguageEnum)
                StringProvider.Language = value
            End Set
        End Property

#End Region

#Region " Constructor "

        Public Sub New()
            ShowSplashScreen(Me, EventArgs.Empty)

            InitializeComponent()
            ' The tool bar container stacks its bars in the order of their controls: the menu bar
            ' (dock line 0) goes first, then the tool bars by dock line and offset.
            For Each bar As TD.SandBar.ToolBar In topSandBarDock.Controls.OfType(Of TD.SandBar.ToolBar)().OrderByDescending(Function(b) b.DockLine).ThenByDescending(Function(b) b.DockOffset).ToList()
                bar.SendToBack()
            Next

            mStudioInfo = New BxPsEditorInfo(Me)
            Documents = New DocumentFactory With {.ProgStudio = Me}

            ' The dock windows the designer leaves empty.
            mOutput = New OutputList With {.Dock = DockStyle.Fill}
            WindowOutput.Controls.Add(mOutput)
            Monitor = MonitorControl.MonitorInstance
            Monitor.Dock = DockStyle.Fill
            WindowMonitor.Controls.Add(Monitor)
            mBreakpoints = New BreakpointList With {.Dock = DockStyle.Fill}
            WindowBreakpoints.Controls.Add(mBreakpoints)
            RegisterWindow = New BxMemoryView With {.Dock = DockStyle.Fill}
            WindowMemory.Controls.Add(RegisterWindow)
            RamWindow = New RamList With {.Dock = DockStyle.Fill}
            WindowRam.Controls.Add(RamWindow)
            ExternalRAMWindow = New ExternalRam With {.Dock = DockStyle.Fill}
            WindowXRam.Controls.Add(ExternalRAMWindow)
            MnemonicsViewer = New BxMnemonicsViewer With {.Dock = DockStyle.Fill}
            WindowMnemonicsInfo.Controls.Add(MnemonicsViewer)
            WatchWindows = New BxProgstudioWatchlists(Me)
            StopwatchControl = New Stopwatch(Me)
            WindowErrors.Owner = Me

            Projectmanager1.ProgStudio = Me
            BxDebugger1.ProgStudio = Me
            BxMcs51ChipList1.ProgStudio = Me

            mStartpage = New BxStartPageDocument(SandDockManager1)

            Assembler = New Bridalio.MCS51.Assembler.MCS51Assembler()
            CommandManager = New PSCommandFactory(Me)
            ' The look chosen in the Extras menu (the designer's is the default).
            If Settings.ProgStudio.Surface.ThemeNumber <> IDEThemes.Whidbey Then
                Dim theme As ChangeThemeCommand = DirectCast(CommandManager.GetCommand(PsCommands.ChangeIDETheme), ChangeThemeCommand)
                theme.NewTheme = CType(Settings.ProgStudio.Surface.ThemeNumber, IDEThemes)
                theme.Execute()
            End If

            JoinEvents()

            ' The language chosen in the Extras menu or the options (stored by its enum name).
            InterfaceLanguage = CType([Enum].Parse(GetType(LanguageEnum), Settings.ProgStudio.Surface.Language), LanguageEnum)
            StringProvider.AddLanguageObserver(Me)
            ' The designer's layout is taken once the window shows, before the start restores the
            ' user's layout.
            AddHandler Shown, Sub(sender, e) mDefaultLayout = SandDockManager1.GetLayout()
            AddHandler Shown, AddressOf HandleStartupLoaded
        End Sub

#End Region

#Region " Events of menus, tool bars and windows "

        ''' <summary>Joins the menu, tool bar and window events to their handlers.</summary>
        Private Sub JoinEvents()
            AddHandler AutoSaveTimer.Tick, AddressOf OnAutoSaveTimerTick
            AddHandler My.Settings.PropertyChanged, AddressOf OnProjectSettingsChanged

            ' Assembler and project manager
            AddHandler Assembler.AssemblerStarted, AddressOf OnBuildStarted
            AddHandler Assembler.AssemblerReportProgress, AddressOf OnAssemblerMessage
            AddHandler Assembler.RequestFile, AddressOf ProvideModifiedFileContent
            AddHandler Assembler.RequestFileFromAnotherThread, AddressOf OnPreprocessorFileRequest
            AddHandler Projectmanager1.PreprocessorFileRequest, AddressOf OnPreprocessorFileRequest
            AddHandler Projectmanager1.RenameClick, AddressOf OnRenameClick
            AddHandler Projectmanager1.BeforeFileMoved, AddressOf SaveDocumentBeforeMove
            AddHandler Projectmanager1.FileMoved, AddressOf OnFileMoved
            AddHandler Projectmanager1.Load, AddressOf OnProjectmanagerLoad
            AddHandler Projectmanager1.ProjectOpened, AddressOf OnProjectOpened
            AddHandler DragEnter, AddressOf HandleDragEnter
            AddHandler DragDrop, AddressOf HandleFileDrop

            ' File
            For Each item As ToolbarItemBase In New ToolbarItemBase() {BtnNewProject, BtnOpenProject, BtnCloseProject, BtnClose, BtnOpenFile, BtnExit, SpeedBtnNewProject, SpeedBtnOpenProject, SpeedBtnOpenFile}
                AddHandler item.Activate, AddressOf OnMenuFileClick
            Next
            AddHandler mStartpage.StartPageControl.LinkNewProject.LinkClicked, AddressOf OnMenuFileClick
            AddHandler mStartpage.StartPageControl.LinkOpenProject.LinkClicked, AddressOf OnMenuFileClick

            ' Edit
            For Each item As ToolbarItemBase In New ToolbarItemBase() {BtnCut, BtnCopy, BtnPaste, BtnDelete, BtnSelectAll, BtnUndo, BtnRedo, BtnFind, BtnFindNext,
                    SpeedBtnCut, SpeedBtnCopy, SpeedbtnPaste, SpeedBtnDelete, SpeedBtnUndo, SpeedBtnRedo, SpeedBtnFind,
                    ContextBtnEditorCut, ContextBtnEditorCopy, ContextBtnEditorPaste, ContextBtnEditorDelete, ContextBtnEditorSelectAll, ContextBtnEditorUndo, ContextBtnEditorRedo, ContextBtnSearch,
                    CollapseAllOutlineingButton, ExpandAllOutliningButton}
                AddHandler item.Activate, AddressOf OnEditCommandClick
            Next
            For Each item As ToolbarItemBase In New ToolbarItemBase() {BtnComment, BtnUncomment, BtnIndent, BtnDedent}
                AddHandler item.Activate, AddressOf OnEditToolbarClick
            Next

            ' View
            For Each item As ToolbarItemBase In New ToolbarItemBase() {BtnMnemonics, BtnErrorList, BtnOutput, BtnMonitor, BtnStart, BtnBreakpoints, BtnLocals, BtnWatch1, BtnWatch2, BtnWatch3, BtnRam, BtnXRam, MemoryWindowButton,
                    SpeedBtnMnemonics, SpeedBtnErrorList, SpeedBtnOutput, SpeedBtnMonitor, SpeedBtnBreakpointList, SpeedBtnLocals, SpeedBtnWatch1, SpeedBtnWatch2, SpeedBtnWatch3, SpeedBtnRam, SpeedBtnXRam}
                AddHandler item.Activate, AddressOf OnMenuWindowsClick
            Next
            AddHandler BxSandbarMenuButton1.Activate, AddressOf OnShowLabelWindowClick
            For Each item As ToolbarItemBase In New ToolbarItemBase() {BtnStandardToolbar, BtnDebugToolbar, BtnStopwatchToolbar}
                AddHandler item.Activate, AddressOf OnToolbarButtonClick
            Next
            AddHandler BtnToolbars.BeforePopup, AddressOf OnToolbarsMenuPopup

            ' Menus whose entries are enabled as the IDE's state allows
            For Each menu As ToolbarItemBase In New ToolbarItemBase() {BtnFile, BtnEdit, BtnView, BtnProject, ExtraMenu, EditorContextMenu}
                AddHandler menu.BeforePopup, AddressOf OnMenuOpeningSetEnables
            Next
            AddHandler BtnWindow.Activate, AddressOf OnMenuOpeningSetEnables
            AddHandler SandDockManager1.ActiveTabbedDocumentChanged, AddressOf OnStateChangedSetEnables
            AddHandler SandDockManager1.ShowControlContextMenu, AddressOf OnShowTabContextMenu
            AddHandler BtnView.BeforePopup, AddressOf UpdateOpenAstViewVisibility
            AddHandler BtnHelp.BeforePopup, AddressOf UpdateProjectWebsiteVisibility

            ' Extras: language
            For Each item As ToolbarItemBase In New ToolbarItemBase() {BtnAutomatic, BtnEnglish, BtnGerman}
                AddHandler item.Activate, AddressOf OnLanguageButtonClick
            Next
            AddHandler BtnLanguage.BeforePopup, AddressOf OnLanguageMenuPopup

            ' Window
            AddHandler BtnSplitHorizontal.Activate, AddressOf OnSplitEditorClick
            AddHandler BtnSplitVertical.Activate, AddressOf OnSplitEditorClick
            AddHandler BtnNewHorizontalTabGroup.Activate, AddressOf OnNewTabGroupClick
            AddHandler BtnNewVerticalTabGroup.Activate, AddressOf OnNewTabGroupClick
            AddHandler BtnSaveWindowLayout.Activate, AddressOf OnSaveWindowLayoutClick
            AddHandler BtnLoadWindowLayout.Activate, AddressOf OnLoadWindowLayoutClick
            AddHandler BtnResetToDefaultWindowLayout.Activate, AddressOf OnResetWindowLayoutClick
            AddHandler CloseTabbedDocumentButton.Activate, AddressOf OnCloseTabbedDocumentClick
            AddHandler CloseAllOtherTabbedDocumentsButton.Activate, AddressOf OnCloseAllOtherTabbedDocumentsClick

            ' Project
            AddHandler ImportPs6FileBtn.Activate, AddressOf OnImportPs6Click

            ' Help
            AddHandler BtnReportBug.Activate, AddressOf OnShowBugReportClick

            ' God menu
            AddHandler MenuButtonItem2.Activate, AddressOf OnDebugEnableClick
            AddHandler MenuButtonItem3.Activate, AddressOf OnNoOpClick
            AddHandler MenuButtonItem5.Activate, AddressOf OnPlaceholderClick
            AddHandler ThrowExceptionButton.Activate, AddressOf OnThrowExceptionClick
            AddHandler FlashBXFirmwareButton.Activate, AddressOf OnFlashFirmwareClick
            AddHandler SetWindowButton.Activate, AddressOf ResetWindowSize
            AddHandler GodMenuRemoveActivation.Activate, AddressOf OnClearActivationKeyClick

            ' Debug tool bar: the program counter shows the current statement
            AddHandler SpeedLblPC.Activate, AddressOf OnProgramCounterLabelClick
        End Sub

        ''' <summary>
        ''' Implements ILanguageObserver: the menus and windows take the texts of the new language,
        ''' then LanguageChanged is raised.
        ''' </summary>
        Private Sub OnInterfaceLanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
            ApplyLanguageSettings()
            SystemChanged()
            RaiseEvent LanguageChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Checks the language button of the language in use.</summary>
        Private Sub OnLanguageMenuPopup(ByVal sender As Object, ByVal e As MenuPopupEventArgs)
            Select Case InterfaceLanguage
                Case LanguageEnum.English
                    Utilities.CheckExclusively(BtnEnglish)
                Case LanguageEnum.German_Standard
                    Utilities.CheckExclusively(BtnGerman)
                Case Else
                    Utilities.CheckExclusively(BtnAutomatic)
            End Select
        End Sub

        ''' <summary>The tool bar a tool bar button of the View menu shows or hides.</summary>
        Private Function ToolbarOf(ByVal button As Object) As TD.SandBar.ToolBar
            If button Is BtnStandardToolbar Then Return ToolBarStandard
            If button Is BtnDebugToolbar Then Return ToolBarDebug
            If button Is BtnStopwatchToolbar Then Return ToolBarStopwatch
            Return Nothing
        End Function

        Private Sub OnToolbarButtonClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim bar As TD.SandBar.ToolBar = ToolbarOf(sender)
            If bar IsNot Nothing Then bar.Visible = Not bar.Visible
        End Sub

        Private Sub OnToolbarsMenuPopup(ByVal sender As Object, ByVal e As MenuPopupEventArgs)
            For Each button As BxSandbarMenuButton In New BxSandbarMenuButton() {BtnStandardToolbar, BtnDebugToolbar, BtnStopwatchToolbar}
                button.Checked = ToolbarOf(button).Visible
            Next
        End Sub

        ''' <summary>Splits the active source editor horizontally or vertically, or joins it again.</summary>
        Private Sub OnSplitEditorClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim editor As BxSourceEditor = EditorInfo.ActiveSourceEditor
            If editor Is Nothing Then Return
            If sender Is BtnSplitHorizontal Then
                editor.HorizontalSplitPosition = If(editor.HorizontalSplitPosition = 0, editor.Height \ 2, 0)
            Else
                editor.VerticalSplitPosition = If(editor.VerticalSplitPosition = 0, editor.Width \ 2, 0)
            End If
        End Sub

        ''' <summary>Moves the active document into a new tab group below or beside its own.</summary>
        Private Sub OnNewTabGroupClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim doc As TabbedDocument = SandDockManager1.ActiveTabbedDocument
            If doc Is Nothing Then Return
            Dim handler As DockContentHandler = DirectCast(doc, IDockContent).DockHandler
            If handler.Pane Is Nothing Then Return
            handler.Show(handler.Pane, If(sender Is BtnNewHorizontalTabGroup, DockAlignment.Bottom, DockAlignment.Right), 0.5)
        End Sub

        ''' <summary>Keeps the current window layout in the settings.</summary>
        Private Sub OnSaveWindowLayoutClick(ByVal sender As Object, ByVal e As EventArgs)
            Settings.ProgStudio.Surface.DockingLayout = SandDockManager1.GetLayout()
            Settings.Save()
        End Sub

        ''' <summary>Restores the window layout kept in the settings.</summary>
        Private Sub OnLoadWindowLayoutClick(ByVal sender As Object, ByVal e As EventArgs)
            If String.IsNullOrEmpty(Settings.ProgStudio.Surface.DockingLayout) = False Then
                SandDockManager1.SetLayout(Settings.ProgStudio.Surface.DockingLayout)
            End If
        End Sub

        ''' <summary>Restores the window layout of the designer.</summary>
        Private Sub OnResetWindowLayoutClick(ByVal sender As Object, ByVal e As EventArgs)
            SandDockManager1.SetLayout(mDefaultLayout)
        End Sub

        Private Sub OnCloseTabbedDocumentClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim doc As TabbedDocument = SandDockManager1.ActiveTabbedDocument
            If doc IsNot Nothing Then doc.Close()
        End Sub

        ''' <summary>A right click on a document's tab activates it and shows the tabbed documents' context menu.</summary>
        Private Sub OnShowTabContextMenu(ByVal sender As Object, ByVal e As ShowControlContextMenuEventArgs)
            If Not TypeOf e.DockControl Is TabbedDocument Then Return
            e.DockControl.Activate()
            ContextMenuTabbedDocuments.Show()
        End Sub

        ''' <summary>Closes every document but the active one; the start page stays.</summary>
        Private Sub OnCloseAllOtherTabbedDocumentsClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim active As TabbedDocument = SandDockManager1.ActiveTabbedDocument
            For Each ctrl As DockControl In SandDockManager1.GetDockControls(DockSituation.Document)
                If ctrl IsNot active AndAlso Not TypeOf ctrl Is BxStartPageDocument Then ctrl.Close()
            Next
        End Sub

        ''' <summary>The project manager takes the tooltip and main-file options of the settings.</summary>
        Private Sub OnProjectmanagerLoad(ByVal sender As Object, ByVal e As EventArgs)
            Projectmanager1.ShowNodeTooltips = Settings.ProgStudio.Projectmanager.ShowTooltipps
            Projectmanager1.TryToLoadMainAsmIfNoFilesAreOpen = Settings.ProgStudio.Projectmanager.TryToLoadMain
        End Sub

        ''' <summary>An opened project shows in the project manager, with the commands enabled for it.</summary>
        Private Sub OnProjectOpened(ByVal sender As Object, ByVal e As EventArgs)
            WindowProjectManager.Open()
            OnStateChangedSetEnables(sender, e)
        End Sub

        ''' <summary>While debugging, a click on the program counter shows its statement in the editor.</summary>
        Private Sub OnProgramCounterLabelClick(ByVal sender As Object, ByVal e As EventArgs)
            If Mode = ProgStudioMode.DebugMode Then Debugger.RefreshViews(True)
        End Sub

        ''' <summary>The god menu's test of the error handling: throws an exception.</summary>
        Private Sub OnThrowExceptionClick(ByVal sender As Object, ByVal e As EventArgs)
            Throw New InvalidOperationException("Test exception thrown from the god menu.")
        End Sub

        ''' <summary>Shows the menus as the settings now want them (the god menu).</summary>
        Friend Sub MenueAktualisieren()
            SystemChanged()
        End Sub

#End Region

        ''' <summary>The texts the window title is built from. They are hidden; each gives a marker.</summary>
        Private NotInheritable Class Strings
            Public Const Frmtxt As String = "[Frmtxt]"
            Public Const FrmTitle As String = "[FrmTitle]"
            Public Const FrmDocTitle As String = "[FrmDocTitle]"
            Public Const GodMode As String = "[GodMode]"
        End Class

    End Class

End Namespace

Namespace Bridalio.Progstudio

    ''' <summary>Answers the preprocessor's request for the text of a file that is open in the IDE.</summary>
    Friend Delegate Sub RequestFile(ByVal sender As Object, ByVal e As Bridalio.MCS51.Assembler.BxPreprocessorRequestOfFileEventArgs)

    Partial Public Class BxProgStudio

        ''' <summary>Disassembles the bytes (the hex editor's selection) and opens the listing.</summary>
        Friend Sub Disassemble(ByVal data As Byte(), ByVal fileName As String)
            Dim command As New BxInternDisassembleCommand(Me) With {.Data = data}
            command.Execute()
        End Sub

    End Class

End Namespace
