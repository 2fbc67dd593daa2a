Imports System
Imports System.IO
Imports System.Security
Imports System.ComponentModel


Imports System.Threading
Imports System.Threading.Thread

Imports ActiproSoftware.SyntaxEditor


Imports Bridalio.Windows.Forms
Imports Bridalio.Compiler
Imports Bridalio.Shared
Imports Bridalio.Software
Imports Bridalio.Localizer

Imports Bridalio.MCS51.Assembler
Imports Bridalio.Monitor
Imports Bridalio.CPU51.Hardware
Imports Bridalio.Parser
Imports Bridalio.Debug

Imports SandDock
Imports SandBar
Imports System.Drawing
Imports System.Windows.Forms

Imports TD.SandBar
Imports TD.SandDock

Namespace Bridalio.Progstudio
Partial Public Class BxProgStudio
    Inherits Form
    Implements ILanguageObserver

#Region " Private Things "

    Private WithEvents mStartpage As BxStartPageDocument


    '*****************
    '* GET MICROCONTROLLER PATH
    '*****************
    Public Shared Function GetMicrocontrollerPath() As String
        ' Search order: Documents\ProShare, then the startup folder's ProShare, then a ProShare
        ' beside a build output folder. The first folder that exists wins.
        Dim instance As String

        ' user dokumente / ProShare
        instance = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ProShare")
        If IO.Directory.Exists(instance) Then Return instance

        ' begin on exe path + ProShare, for example in "8051" folder, it is ok
        instance = IO.Path.Combine(Application.StartupPath, "ProShare")
        If IO.Directory.Exists(instance) Then Return instance


        Dim basepath As String = Application.StartupPath
        ' check if we start from "debug" or "release" or any "configuration" 
        If basepath.EndsWith("\bin\debug", StringComparison.InvariantCultureIgnoreCase) Then
            ' For example "C:\x\bin\debug" gives "C:\x\ProShare".
            instance = basepath.Substring(0, basepath.Length - "\bin\debug".Length) & "\ProShare"
        End If

        ' first we must check for /bin/windows/debug, loook here
        If IO.Directory.Exists(instance) Then Return instance


        ' This tests the startup path itself, not the result above. For example "C:\x\bin\windows"
        ' gives "C:\x\bin\ProShare".
        If basepath.EndsWith("\windows", StringComparison.InvariantCultureIgnoreCase) Then
            instance = basepath.Substring(0, basepath.Length - "\windows".Length) & "\ProShare"
        End If

        ' now, this should work.. /bin/windows..
        If IO.Directory.Exists(instance) Then Return instance

        ' Falls back to the Documents folder itself. Callers get no ProShare folder in this case.
        Return My.Computer.FileSystem.SpecialDirectories.MyDocuments

    End Function


#End Region

    ' overload system properties
    Public ReadOnly Property DocumentsModified() As Boolean
        Get
            ' Only the first child control of each tabbed document is checked. Documents whose
            ' first control is not an IEditor count as unmodified, and the loop stops at the first
            ' modified editor.
            Dim state As IEditor
            For Each control As DockControl In Me.SandDockManager1.GetDockControls(DockSituation.Document)
                Dim doc As TabbedDocument = TryCast(control, TabbedDocument)
                If Not doc Is Nothing Then
                    If doc.Controls.Count > 0 Then
                        state = TryCast(doc.Controls(0), Bridalio.Shared.IEditor)
                        If Not state Is Nothing AndAlso state.IsModified Then Return True

                    End If
                End If
            Next
            Return False
        End Get
    End Property

    ' readonly is a propertie readonly property of the project including all documents
    Private mDocumentsReadonly As Boolean
    Public Property DocumentsReadonly() As Boolean
        Get
            Return mDocumentsReadonly
        End Get
        Set(ByVal value As Boolean)
            ' Nothing happens when the value is unchanged. Editors opened later are not set here
            ' and must take the flag from DocumentsReadonly themselves.
            If value <> mDocumentsReadonly Then
                Dim renderer As IProgStudioRendererAddons = TryCast(SandDockManager1.Renderer, IProgStudioRendererAddons)
                If Not renderer Is Nothing Then
                    renderer.DrawDocumentsTabStripsWithLock = value

                    ' the tabstrips are created without a hasch table argument, after command forceupdate, it is destroyed by the mgr.
                    ' only new tabs are created with lock symbolisation until you change windows..
                    ' For this case, recreate bliocky hack, draw lock of all.
                    Dim renderercopy As TD.SandDock.Rendering.RendererBase = SandDockManager1.Renderer
                    ' The saved renderer object is put back, so the DrawDocumentsTabStripsWithLock
                    ' value set above stays in force after the rebuild.
                    SandDockManager1.Renderer = New BxSanddockRenderer
                    SandDockManager1.Renderer = renderercopy
                End If


                ' The flag is stored before the editors are updated, so DocumentsReadonly already
                ' returns the new value while their Readonly setters run.
                mDocumentsReadonly = value
                Dim editors As IList(Of IEditor) = Me.EditorInfo.Editors
                For Each state As IEditor In editors
                    state.Readonly = value
                Next
            End If
        End Set
    End Property

    Public ReadOnly Property Watchlists() As BxProgstudioWatchlists
        Get
            Return WatchWindows
        End Get
    End Property

    Friend WithEvents Assembler As MCS51Assembler

    Friend mLastBuildOutput As IBuildOutput
    Public Property LastBuildOutput() As IBuildOutput
        <DebuggerStepThrough()> Get
            Return mLastBuildOutput
        End Get

        <DebuggerStepThrough()> Friend Set(ByVal Value As IBuildOutput)
            mLastBuildOutput = Value
        End Set
    End Property

    '*****************
    '* RAM / XRAM List
    '*****************
    Public ReadOnly Property RamList() As RamList
        Get
            Return RamWindow
        End Get
    End Property

    '*****************
    '* Commands
    '*****************
    Public ReadOnly Property Commands() As PSCommandFactory
        <DebuggerStepThrough()> Get
            Return CommandManager
        End Get
    End Property

    '*****************
    '* Debugging
    '*****************
    Public ReadOnly Property Debugger() As BxDebugger
        <DebuggerStepThrough()> Get
            Return BxDebugger1
        End Get
    End Property


    '*****************
    '* OUTPUT LIST
    '*****************
    Public ReadOnly Property OutputList() As OutputList
        <DebuggerStepThrough()> Get
            Return mOutput
        End Get
    End Property

    '*****************
    '* BREAKPOINT LIST
    '*****************
    Public ReadOnly Property BreakpointList() As BreakpointList
        <DebuggerStepThrough()> Get
            Return mBreakpoints
        End Get
    End Property

    '*****************
    '* PROGRAM OBJECTS
    '*****************
    Public ReadOnly Property EditorInfo() As BxPsEditorInfo
        <DebuggerStepThrough()> Get
            Return Me.mStudioInfo
        End Get
    End Property

    '*****************
    '* RECENT FILES
    '*****************
    Public ReadOnly Property Recent() As RecentFiles
        <DebuggerStepThrough()> Get
            Return mRecentfiles
        End Get
    End Property

    '*****************
    '* MODE
    '*****************
    Public Property Mode() As ProgStudioMode
        <DebuggerStepThrough()> Get
            Return mProgMode
        End Get

        <DebuggerStepThrough()> Set(ByVal value As ProgStudioMode)
            If mProgMode <> value Then
                mProgMode = value
                ' The title is rebuilt before ModeChanged is raised, so handlers already see the
                ' new title.
                SystemChanged()
                OnModeChanged(EventArgs.Empty)
            End If
        End Set
    End Property
    Public Event ModeChanged As EventHandler(Of EventArgs)

    Private mText As String
    ''' <summary>
    ''' This hides Form.Text and holds only the document part. MyBase.Text receives the full title
    ''' built in SystemChanged.
    ''' </summary>
    Public Overloads Property Text() As String
        <DebuggerStepThrough()> Get
            Return mText
        End Get

        <DebuggerStepThrough()> Set(ByVal value As String)
            ' VB string <> treats Nothing and "" as equal, so changing between them does not
            ' rebuild the title. Nothing uses FrmTitle, while "" uses FrmDocTitle with an empty
            ' document part.
            If mText <> value Then
                mText = value
                SystemChanged()
            End If
        End Set
    End Property
    <DebuggerStepThrough()> Friend Sub SystemChanged()

        Dim company As String = My.Application.Info.CompanyName
        ' ToString(3) gives major.minor.build, e.g. "1.2.3".
        Dim product As String = String.Format(Strings.Frmtxt, My.Application.Info.ProductName, My.Application.Info.Version.ToString(3))

        If Settings.ProgStudio.Environment.GodMode Then
            product &= Strings.GodMode
        End If

        Dim title As String

        If mText Is Nothing Then
            title = String.Format(Strings.FrmTitle, company, product)
        Else
            ' IIf evaluates both branches, which works here because mText is not Nothing. For
            ' example "main.asm" gives the prefix "main.asm - ".
            title = String.Format(Strings.FrmDocTitle, IIf(mText.Length > 0, mText & " - ", ""), company, product)
        End If

        ' Menu visibility follows the setting on every title rebuild, not only at startup.
        GodMenu.Visible = Settings.ProgStudio.Environment.GodMode
        MyBase.Text = title
    End Sub


    '*****************
    '* Form load with default windows (for availability)
    '*****************
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Empty bounds means no position was saved, so the default start applies.
        If Settings.ProgStudio.Surface.LastWindowBounds <> Rectangle.Empty Then
            If Settings.ProgStudio.Surface.LastWindowState = FormWindowState.Normal Then
                ' Manual must be set, or the saved Bounds are replaced by the default start
                ' position when the form is shown.
                Me.StartPosition = FormStartPosition.Manual
                Me.Bounds = Settings.ProgStudio.Surface.LastWindowBounds
            Else
                ' For maximized or minimized windows only the state is restored. The saved bounds
                ' are not applied.
                Me.WindowState = Settings.ProgStudio.Surface.LastWindowState
            End If
        End If

        ' The geometry is restored before the base call, so Load handlers see the final position.
        MyBase.OnLoad(e)
    End Sub

    Private mSearchDialog As BxSearchDialog
    Public ReadOnly Property SearchDialog() As BxSearchDialog
        Get
            ' The dialog is created on first use and kept. HideOnClose hides it instead of
            ' disposing it, so InitializeFindStrategies runs only once.
            If mSearchDialog Is Nothing Then
                mSearchDialog = New BxSearchDialog
                mSearchDialog.Owner = Me
                mSearchDialog.HideOnClose = True
                InitializeFindStrategies()
            End If
            Return mSearchDialog
        End Get
    End Property

    '*****************
    '* MENU HANDLER LANGUAGE
    '*****************
    Private Sub OnLanguageButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Select Case True
            Case sender Is BtnEnglish
                ' The setting stores the enum name, e.g. "English". Automatic stores
                ' NeutralInvariant.
                Settings.ProgStudio.Surface.Language = [Enum].GetName(GetType(Localizer.LanguageEnum), Localizer.LanguageEnum.English)
                Me.InterfaceLanguage = Localizer.LanguageEnum.English

            Case sender Is BtnGerman
                Settings.ProgStudio.Surface.Language = [Enum].GetName(GetType(Localizer.LanguageEnum), Localizer.LanguageEnum.German_Standard)
                Me.InterfaceLanguage = Localizer.LanguageEnum.German_Standard

            Case sender Is BtnAutomatic
                Settings.ProgStudio.Surface.Language = [Enum].GetName(GetType(Localizer.LanguageEnum), Localizer.LanguageEnum.NeutralInvariant)
                Me.InterfaceLanguage = Localizer.LanguageEnum.NeutralInvariant

        End Select

    End Sub


    '*****************
    '* MENU HANDLER FILE / PROJECT
    '*****************
    Private Sub OnMenuFileClick(ByVal sender As Object, ByVal e As EventArgs)
        Select Case True
            ' mStartpage must be set before this handler runs, because its links are compared here
            ' for every sender that reaches this case.
            Case sender Is SpeedBtnNewProject, sender Is BtnNewProject, sender Is mStartpage.StartPageControl.LinkNewProject
                Projectmanager1.CreateNewProject()

            Case sender Is SpeedBtnOpenProject, sender Is BtnOpenProject, sender Is mStartpage.StartPageControl.LinkOpenProject
                Projectmanager1.OpenProject()

            Case sender Is BtnCloseProject
                Projectmanager1.CloseProject()

            Case sender Is BtnClose
                Me.CloseActiveDocument()

            Case sender Is BtnOpenFile OrElse sender Is SpeedBtnOpenFile
                Me.OpenFileFromDialog()

            Case sender Is BtnExit
                Me.Close()

        End Select
    End Sub


    '*****************
    '* MENU HANDLER EDIT
    '*****************
    Private Sub OnEditCommandClick(ByVal sender As Object, ByVal e As EventArgs)

        Select Case True
            Case sender Is BtnCut OrElse sender Is SpeedBtnCut OrElse sender Is ContextBtnEditorCut
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.Cut)

            Case sender Is BtnCopy OrElse sender Is SpeedBtnCopy OrElse sender Is ContextBtnEditorCopy
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.Copy)

            Case sender Is BtnPaste OrElse sender Is SpeedbtnPaste OrElse sender Is ContextBtnEditorPaste
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.Paste)

            Case sender Is BtnDelete OrElse sender Is SpeedBtnDelete OrElse sender Is ContextBtnEditorDelete
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.Delete)

            Case sender Is BtnSelectAll OrElse sender Is ContextBtnEditorSelectAll
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.SelectAll)

            Case sender Is BtnUndo OrElse sender Is SpeedBtnUndo OrElse sender Is ContextBtnEditorUndo
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.Undo)

            Case sender Is BtnRedo OrElse sender Is SpeedBtnRedo OrElse sender Is ContextBtnEditorRedo
                SharedMenuFunctions.DoClipboardAction(FormHelper.GetFocusedControl, EditAction.Redo)

            Case sender Is BtnFind OrElse sender Is SpeedBtnFind OrElse sender Is ContextBtnSearch
                CommandManager.GetCommand(PsCommands.Find).Execute()

            Case sender Is BtnFindNext
                OnSearchClicked(Me, New SearchEventArgs(SearchDialog.SearchOptions))

            Case sender Is CollapseAllOutlineingButton
                Dim cmd As New CollapseAllOutlineingCommand(Me)
                cmd.Execute()

            Case sender Is ExpandAllOutliningButton
                Dim cmd As New ExpandAllOutlineingCommand(Me)
                cmd.Execute()
        End Select
        ' An undo or redo that leaves the modified mark as it was still changes what can be undone.
        OnStateChangedSetEnables(sender, e)
    End Sub

    Public Event MonitorOpened As EventHandler

    '*****************
    '* MENU HANDLER WINDOWS
    '*****************
    Private Sub OnMenuWindowsClick(ByVal sender As Object, ByVal e As EventArgs)

        Select Case True
            Case sender Is BtnMnemonics, sender Is SpeedBtnMnemonics
                WindowMnemonicsInfo.Open()

            Case sender Is BtnErrorList, sender Is SpeedBtnErrorList
                WindowErrors.Open()

            Case sender Is BtnOutput, sender Is SpeedBtnOutput
                WindowOutput.Open()

            Case sender Is BtnMonitor, sender Is SpeedBtnMonitor
                WindowMonitor.Open()
                ' MonitorOpened is raised on every click of these buttons, after Open returns.
                RaiseEvent MonitorOpened(Me, EventArgs.Empty)

            Case sender Is BtnStart
                mStartpage.Open()

            Case sender Is BtnBreakpoints OrElse sender Is SpeedBtnBreakpointList
                WindowBreakpoints.Open()

            Case sender Is BtnLocals, sender Is SpeedBtnLocals
                WindowLocals.Open()

            Case sender Is BtnWatch1, sender Is SpeedBtnWatch1
                WindowWatch1.Open()

            Case sender Is BtnWatch2, sender Is SpeedBtnWatch2
                WindowWatch2.Open()

            Case sender Is BtnWatch3, sender Is SpeedBtnWatch3
                WindowWatch3.Open()

            Case sender Is BtnRam, sender Is SpeedBtnRam
                WindowRam.Open()

            Case sender Is BtnXRam, sender Is SpeedBtnXRam
                WindowXRam.Open()

            Case sender Is MemoryWindowButton
                WindowMemory.Open()

        End Select
    End Sub

    '*****************
    '* BREAKPOINTS
    '*****************
    Friend Sub SynchronizeBreakpoints()
        ' Breakpoint state is handed to the list with this form as the source of open editors.
        mBreakpoints.SynchronisizeBreakpoints(Me)
    End Sub

    '*****************
    '* PROJECT MGR HANDLER
    '*****************
    Private Sub OnRenameClick(ByVal sender As Object, ByVal e As EventArgs)
        Projectmanager1.Rename()
    End Sub

    Private Sub OnFileMoved(ByVal sender As Object, ByVal e As FileMoveEventArgs)
        ' Only a document open at the source path is affected. It is closed and reopened from the
        ' destination, so the tab shows the new path.
        Dim doc As TabbedDocument = GetTabbedDocumentByPath(e.Source)
        If Not doc Is Nothing Then
            doc.Close()
            Projectmanager1.OpenFile(e.Destination.FileSystemPath, WindowOpenMethod.OnScreenActivate)
        End If

    End Sub

    Private Sub SaveDocumentBeforeMove(ByVal sender As Object, ByVal e As FileMoveEventArgs)
        Dim doc As TabbedDocument = GetTabbedDocumentByPath(e.Source)

        ' The document is written to the source path before the move, so unsaved edits travel with
        ' the file. TypeOf reads Controls(0), so the document needs at least one child control.
        If Not doc Is Nothing AndAlso TypeOf doc.Controls(0) Is Bridalio.Shared.IEditor Then
            DirectCast(doc.Controls(0), Bridalio.Shared.IEditor).Save(e.Source)
        End If
    End Sub

    '*****************
    '* CLOSE DOCUMENT
    '*****************
    Private Sub CloseActiveDocument()
        Dim doc As TabbedDocument = SandDockManager1.ActiveTabbedDocument
        ' A tab is closed only while an editor is active. Other active tabs stay open.
        If Not doc Is Nothing AndAlso Not Me.EditorInfo.ActiveEditor Is Nothing Then
            doc.Close()
        End If
    End Sub

    '*****************
    '* ENABLEMENTS
    '*****************
    Private mLastMenuEnableCheckTick As Long
    <DebuggerStepThrough()> Private Sub OnMenuOpeningSetEnables(ByVal sender As Object, ByVal e As EventArgs)
        ' Now.Ticks counts 100 ns units, so 1,000,000 ticks is 0.1 s. A menu opened again within
        ' that time keeps the enables from the last check. The field starts at 0, so the first
        ' opening always runs the check.
        Dim currenttick As Long = Now.Ticks

        ' not more than 10 times per second
        If mLastMenuEnableCheckTick + 1000000 < currenttick Then
            mLastMenuEnableCheckTick = currenttick

            Dim state As IEditor = EditorInfo.ActiveEditor

            UpdateEditCommands()
            UpdateFileAndProjectCommands()

            ' Project
            Dim IsISPAvaiable As Boolean = (Not Projectmanager1.Project Is Nothing AndAlso Not Projectmanager1.Project.GetActiveSystem Is Nothing)
            BtnISP.Enabled = IsISPAvaiable
            SpeedBtnISP.Enabled = BtnISP.Enabled
            SilabsBridgeButton.Enabled = BtnISP.Enabled
            CypressBrigdeButton.Enabled = BtnISP.Enabled


            ' Find
            BtnFind.Enabled = Not Projectmanager1.Project Is Nothing OrElse Not state Is Nothing
            BtnFindNext.Enabled = BtnFind.Enabled
            SpeedBtnFind.Enabled = BtnFind.Enabled

            ' Editor
            Dim doc As BxSourceEditor = Me.EditorInfo.ActiveSourceEditor
            Dim editorEnabled As Boolean = Not doc Is Nothing

            BtnSplitVertical.Enabled = editorEnabled
            BtnSplitHorizontal.Enabled = editorEnabled
            ' AndAlso skips the split positions when no source editor is active. A position other
            ' than 0 means that split is shown.
            BtnSplitVertical.Checked = (editorEnabled AndAlso doc.VerticalSplitPosition <> 0)
            BtnSplitHorizontal.Checked = editorEnabled AndAlso doc.HorizontalSplitPosition <> 0

            ' Windows
            Dim hastablistgroups As Boolean = Not SandDockManager1.ActiveTabbedDocument Is Nothing AndAlso SandDockManager1.ActiveTabbedDocument.LayoutSystem.Controls.Count > 1
            BtnNewVerticalTabGroup.Enabled = hastablistgroups
            BtnNewHorizontalTabGroup.Enabled = hastablistgroups

        End If
    End Sub

    ''' <summary>A new project, active document or modified state brings the enables up to date at once.</summary>
    Friend Sub OnStateChangedSetEnables(ByVal sender As Object, ByVal e As EventArgs)
        mLastMenuEnableCheckTick = 0
        OnMenuOpeningSetEnables(sender, e)
    End Sub

End Class
End Namespace
