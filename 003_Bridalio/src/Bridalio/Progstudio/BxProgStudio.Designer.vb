Imports Bridalio.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Shared.BxTypes

Namespace Bridalio.Progstudio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxProgStudio
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents WindowErrors As BxErrorWindow
    Friend WithEvents Projectmanager1 As BxProjectmanager
    Friend WithEvents BtnRefresh As BxSandbarButtonItem
    Friend WithEvents BxGlobalLabelViewCtrl1 As BxGlobalLabelViewCtrl
    Friend WithEvents BxASTView1 As BxProgStudioASTView
    Friend WithEvents SandBarManager1 As TD.SandBar.SandBarManager
    Friend WithEvents MenuBar1 As TD.SandBar.MenuBar
    Friend WithEvents BtnFile As TD.SandBar.MenuBarItem
    Friend WithEvents BtnNewProject As BxSandbarMenuButton
    Friend WithEvents BtnOpenProject As BxSandbarMenuButton
    Friend WithEvents BtnOpenFile As BxSandbarMenuButton
    Friend WithEvents BtnCloseProject As BxSandbarMenuButton
    Friend WithEvents BtnClose As BxSandbarMenuButton
    Friend WithEvents BtnSave As BxSandbarMenuButton
    Friend WithEvents BtnSaveAs As BxSandbarMenuButton
    Friend WithEvents BtnSaveAll As BxSandbarMenuButton
    Friend WithEvents BtnPrint As BxSandbarMenuButton
    Friend WithEvents BtnPrintPreview As BxSandbarMenuButton
    Friend WithEvents BtnRecentProjects As BxSandbarMenuButton
    Friend WithEvents BtnRecentFiles As BxSandbarMenuButton
    Friend WithEvents BtnExit As BxSandbarMenuButton
    Friend WithEvents BtnEdit As TD.SandBar.MenuBarItem
    Friend WithEvents BtnUndo As BxSandbarMenuButton
    Friend WithEvents BtnRedo As BxSandbarMenuButton
    Friend WithEvents BtnCut As BxSandbarMenuButton
    Friend WithEvents BtnCopy As BxSandbarMenuButton
    Friend WithEvents BtnPaste As BxSandbarMenuButton
    Friend WithEvents BtnDelete As BxSandbarMenuButton
    Friend WithEvents BtnSelectAll As BxSandbarMenuButton
    Friend WithEvents BtnAdditional As BxSandbarMenuButton
    Friend WithEvents BtnComment As BxSandbarMenuButton
    Friend WithEvents BtnUncomment As BxSandbarMenuButton
    Friend WithEvents BtnIndent As BxSandbarMenuButton
    Friend WithEvents BtnDedent As BxSandbarMenuButton
    Friend WithEvents OutlineingMenu As BxSandbarMenuButton
    Friend WithEvents CollapseAllOutlineingButton As BxSandbarMenuButton
    Friend WithEvents ExpandAllOutliningButton As BxSandbarMenuButton
    Friend WithEvents BtnFind As BxSandbarMenuButton
    Friend WithEvents BtnFindNext As BxSandbarMenuButton
    Friend WithEvents BtnView As TD.SandBar.MenuBarItem
    Friend WithEvents BtnToolbars As BxSandbarMenuButton
    Friend WithEvents BtnStandardToolbar As BxSandbarMenuButton
    Friend WithEvents BtnDebugToolbar As BxSandbarMenuButton
    Friend WithEvents BtnStopwatchToolbar As BxSandbarMenuButton
    Friend WithEvents BtnDebugWindows As BxSandbarMenuButton
    Friend WithEvents BtnBreakpoints As BxSandbarMenuButton
    Friend WithEvents BtnLocals As BxSandbarMenuButton
    Friend WithEvents BtnWatch1 As BxSandbarMenuButton
    Friend WithEvents BtnWatch2 As BxSandbarMenuButton
    Friend WithEvents BtnWatch3 As BxSandbarMenuButton
    Friend WithEvents BtnRam As BxSandbarMenuButton
    Friend WithEvents BtnXRam As BxSandbarMenuButton
    Friend WithEvents MemoryWindowButton As TD.SandBar.MenuButtonItem
    Friend WithEvents BtnProjectManager As BxSandbarMenuButton
    Friend WithEvents BtnErrorList As BxSandbarMenuButton
    Friend WithEvents BtnOutput As BxSandbarMenuButton
    Friend WithEvents BtnMonitor As BxSandbarMenuButton
    Friend WithEvents BtnMnemonics As BxSandbarMenuButton
    Friend WithEvents BtnStart As BxSandbarMenuButton
    Friend WithEvents OpenAstViewButton As BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton1 As BxSandbarMenuButton
    Friend WithEvents BtnProject As TD.SandBar.MenuBarItem
    Friend WithEvents BtnAdd As BxSandbarMenuButton
    Friend WithEvents BtnNewSystem As BxSandbarMenuButton
    Friend WithEvents MenuBtnAddExistigSystem As BxSandbarMenuButton
    Friend WithEvents BtnNewFolder As BxSandbarMenuButton
    Friend WithEvents BtnAddExistingFile As BxSandbarMenuButton
    Friend WithEvents ImportPs6FileBtn As BxSandbarMenuButton
    Friend WithEvents BtnNewSourceFile As BxSandbarMenuButton
    Friend WithEvents BtnNewDocFile As BxSandbarMenuButton
    Friend WithEvents BtnNewBinaryFile As BxSandbarMenuButton
    Friend WithEvents BtnAssembleActiveSystem As BxSandbarMenuButton
    Friend WithEvents BuildButtonForced As BxSandbarMenuButton
    Friend WithEvents BtnBuildAll As BxSandbarMenuButton
    Friend WithEvents BtnSetActive As BxSandbarMenuButton
    Friend WithEvents BtnDebug As TD.SandBar.MenuBarItem
    Friend WithEvents BtnDebugStart As BxSandbarMenuButton
    Friend WithEvents BtnDebugPause As BxSandbarMenuButton
    Friend WithEvents BtnDebugStop As BxSandbarMenuButton
    Friend WithEvents BtnDebugStep As BxSandbarMenuButton
    Friend WithEvents BtnToggleBreakpoint As BxSandbarMenuButton
    Friend WithEvents BtnSetNextStatement As BxSandbarMenuButton
    Friend WithEvents ExtraMenu As TD.SandBar.MenuBarItem
    Friend WithEvents BtnLanguage As BxSandbarMenuButton
    Friend WithEvents BtnAutomatic As BxSandbarMenuButton
    Friend WithEvents BtnEnglish As BxSandbarMenuButton
    Friend WithEvents BtnGerman As BxSandbarMenuButton
    Friend WithEvents BtnIDETheme As BxSandbarMenuButton
    Friend WithEvents BtnProgStudio As BxSandbarMenuButton
    Friend WithEvents BtnVisualStudio As BxSandbarMenuButton
    Friend WithEvents BtnOffice2007 As BxSandbarMenuButton
    Friend WithEvents BtnOffice2003 As BxSandbarMenuButton
    Friend WithEvents BtnOffice2002 As BxSandbarMenuButton
    Friend WithEvents BtnISP As BxSandbarMenuButton
    Friend WithEvents ExternalToolsButton1 As BxSandbarMenuButton
    Friend WithEvents BtnOptions As BxSandbarMenuButton
    Friend WithEvents BtnWindow As TD.SandBar.MenuBarItem
    Friend WithEvents BtnSplitHorizontal As BxSandbarMenuButton
    Friend WithEvents BtnSplitVertical As BxSandbarMenuButton
    Friend WithEvents BtnNewHorizontalTabGroup As BxSandbarMenuButton
    Friend WithEvents BtnNewVerticalTabGroup As BxSandbarMenuButton
    Friend WithEvents BtnResetToDefaultWindowLayout As BxSandbarMenuButton
    Friend WithEvents BtnSaveWindowLayout As BxSandbarMenuButton
    Friend WithEvents BtnLoadWindowLayout As BxSandbarMenuButton
    Friend WithEvents BtnHelp As TD.SandBar.MenuBarItem
    Friend WithEvents BtnContent As BxSandbarMenuButton
    Friend WithEvents BtnSupport As BxSandbarMenuButton
    Friend WithEvents BtnReportBug As BxSandbarMenuButton
    Friend WithEvents ProjectWebsiteMenuButton As BxSandbarMenuButton
    Friend WithEvents UpdateMenuButton As BxSandbarMenuButton
    Friend WithEvents BtnAbout As BxSandbarMenuButton
    Friend WithEvents GodMenu As TD.SandBar.MenuBarItem
    Friend WithEvents MenuButtonItem1 As BxSandbarMenuButton
    Friend WithEvents MenuButtonItem2 As BxSandbarMenuButton
    Friend WithEvents MenuButtonItem3 As BxSandbarMenuButton
    Friend WithEvents MenuButtonItem4 As BxSandbarMenuButton
    Friend WithEvents MenuButtonItem5 As BxSandbarMenuButton
    Friend WithEvents TestRenderBtn As BxSandbarMenuButton
    Friend WithEvents ThrowExceptionButton As TD.SandBar.MenuButtonItem
    Friend WithEvents FlashBXFirmwareButton As TD.SandBar.MenuButtonItem
    Friend WithEvents SetWindowButton As TD.SandBar.MenuButtonItem
    Friend WithEvents GodMenuRemoveActivation As TD.SandBar.MenuButtonItem
    Friend WithEvents EditorContextMenu As TD.SandBar.ContextMenuBarItem
    Friend WithEvents ContextBtnEditorUndo As BxSandbarMenuButton
    Friend WithEvents ContextBtnEditorRedo As BxSandbarMenuButton
    Friend WithEvents ContextBtnEditorCut As BxSandbarMenuButton
    Friend WithEvents ContextBtnEditorCopy As BxSandbarMenuButton
    Friend WithEvents ContextBtnEditorPaste As BxSandbarMenuButton
    Friend WithEvents ContextBtnEditorDelete As BxSandbarMenuButton
    Friend WithEvents ContextBtnEditorSelectAll As BxSandbarMenuButton
    Friend WithEvents ContextBtnSearch As BxSandbarMenuButton
    Friend WithEvents ContextBtnSetNextStatement As BxSandbarMenuButton
    Friend WithEvents ContextBtnToogleBreakpoint As BxSandbarMenuButton
    Friend WithEvents ContextMenuTabbedDocuments As TD.SandBar.ContextMenuBarItem
    Friend WithEvents CloseTabbedDocumentButton As BxSandbarMenuButton
    Friend WithEvents CloseAllOtherTabbedDocumentsButton As BxSandbarMenuButton
    Friend WithEvents CloseAllDocumentsContextMenuButton As BxSandbarMenuButton
    Friend WithEvents ToolBarStandard As TD.SandBar.ToolBar
    Friend WithEvents SpeedBtnNewProject As BxSandbarButtonItem
    Friend WithEvents SpeedBtnOpenProject As BxSandbarButtonItem
    Friend WithEvents SpeedBtnOpenFile As BxSandbarButtonItem
    Friend WithEvents CloseAllDocumentsToolbarButton As BxSandbarButtonItem
    Friend WithEvents SpeedBtnSave As BxSandbarButtonItem
    Friend WithEvents SpeedBtnSaveAll As BxSandbarButtonItem
    Friend WithEvents SpeedBtnCut As BxSandbarButtonItem
    Friend WithEvents SpeedBtnCopy As BxSandbarButtonItem
    Friend WithEvents SpeedbtnPaste As BxSandbarButtonItem
    Friend WithEvents SpeedBtnDelete As BxSandbarButtonItem
    Friend WithEvents SpeedBtnFind As BxSandbarButtonItem
    Friend WithEvents SpeedBtnUndo As BxSandbarButtonItem
    Friend WithEvents SpeedBtnRedo As BxSandbarButtonItem
    Friend WithEvents SpeedBtnISP As BxSandbarButtonItem
    Friend WithEvents SilabsBridgeButton As BxSandbarButtonItem
    Friend WithEvents CypressBrigdeButton As BxSandbarButtonItem
    Friend WithEvents SpeedBtnProjectManager As BxSandbarButtonItem
    Friend WithEvents SpeedBtnErrorList As BxSandbarButtonItem
    Friend WithEvents SpeedBtnOutput As BxSandbarButtonItem
    Friend WithEvents SpeedBtnMonitor As BxSandbarButtonItem
    Friend WithEvents SpeedBtnMnemonics As BxSandbarButtonItem
    Friend WithEvents SpeedBtnBreakpointList As BxSandbarButtonItem
    Friend WithEvents SpeedBtnLocals As BxSandbarButtonItem
    Friend WithEvents SpeedBtnWatch1 As BxSandbarButtonItem
    Friend WithEvents SpeedBtnWatch2 As BxSandbarButtonItem
    Friend WithEvents SpeedBtnWatch3 As BxSandbarButtonItem
    Friend WithEvents SpeedBtnRam As BxSandbarButtonItem
    Friend WithEvents SpeedBtnXRam As BxSandbarButtonItem
    Friend WithEvents ToolBarDebug As TD.SandBar.ToolBar
    Friend WithEvents SpeedLblPC As TD.SandBar.LabelItem
    Friend WithEvents SpeedLblMC As TD.SandBar.LabelItem
    Friend WithEvents OverallTimeLabel As TD.SandBar.LabelItem
    Friend WithEvents BuildAllToolbarButton As BxSandbarButtonItem
    Friend WithEvents SpeedBtnDebugStart As BxSandbarButtonItem
    Friend WithEvents SpeedBtnDebugPause As BxSandbarButtonItem
    Friend WithEvents SpeedBtnDebugStop As BxSandbarButtonItem
    Friend WithEvents SpeedBtnDebugStep As BxSandbarButtonItem
    Friend WithEvents SetNextStatementToolbarButton As BxSandbarButtonItem
    Friend WithEvents ToolBarStopwatch As TD.SandBar.ToolBar
    Friend WithEvents SpeedLabelStopwatch As TD.SandBar.LabelItem
    Friend WithEvents SpeedBtnStartStopwatch As BxSandbarButtonItem
    Friend WithEvents SpeedBtnPauseStopwatch As BxSandbarButtonItem
    Friend WithEvents SpeedBtnStopStopwatch As BxSandbarButtonItem
    Friend WithEvents SpeedBtnStopwatchBase As BxSandbarButtonItem
    Friend WithEvents StatusBar1 As TD.SandBar.StatusBar
    Friend WithEvents StatusBarProgressbar As TD.SandBar.ProgressBarItem
    Friend WithEvents StatusMode As TD.SandBar.StatusBarItem
    Friend WithEvents SimulatorStatusLabel As TD.SandBar.StatusBarItem
    Friend WithEvents StatusLine As TD.SandBar.StatusBarItem
    Friend WithEvents StatusColumn As TD.SandBar.StatusBarItem
    Friend WithEvents StatusOffset As TD.SandBar.StatusBarItem
    Friend WithEvents AutoSaveTimer As System.Windows.Forms.Timer
    Friend WithEvents CypressUSBBridge1 As BxCypressUSBBridge
    Friend WithEvents BxSilabsBridge1 As BxSilabsBridge
    Friend WithEvents BxDebugger1 As BxDebugger
    Friend WithEvents BxMcs51ChipList1 As BxMcs51ChipList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DockContainerLeft As TD.SandDock.DockContainer
        Dim DockContainerRight As TD.SandDock.DockContainer
        Dim DockContainerBottom As TD.SandDock.DockContainer
        Dim DocumentContainer1 As TD.SandDock.DocumentContainer
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxProgStudio))
        Me.WindowOutput = New TD.SandDock.DockableWindow()
        Me.WindowErrors = New BxErrorWindow()
        Me.WindowMonitor = New TD.SandDock.DockableWindow()
        Me.WindowBreakpoints = New TD.SandDock.DockableWindow()
        Me.WindowMemory = New TD.SandDock.DockableWindow()
        Me.SandDockManager1 = New ProgstudioDocking()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.WindowProjectManager = New TD.SandDock.DockableWindow()
        Me.Projectmanager1 = New BxProjectmanager()
        Me.ToolBarProjectManager = New TD.SandBar.ToolBar()
        Me.ShowAllProjectFiles = New BxSandbarButtonItem()
        Me.BtnRefresh = New BxSandbarButtonItem()
        Me.WindowMnemonicsInfo = New TD.SandDock.DockableWindow()
        Me.WindowLabel = New TD.SandDock.DockableWindow()
        Me.BxGlobalLabelViewCtrl1 = New BxGlobalLabelViewCtrl()
        Me.WindowAstView = New TD.SandDock.DockableWindow()
        Me.BxASTView1 = New BxProgStudioASTView()
        Me.WindowRam = New TD.SandDock.DockableWindow()
        Me.WindowXRam = New TD.SandDock.DockableWindow()
        Me.WindowLocals = New TD.SandDock.DockableWindow()
        Me.WindowWatch1 = New TD.SandDock.DockableWindow()
        Me.WindowWatch2 = New TD.SandDock.DockableWindow()
        Me.WindowWatch3 = New TD.SandDock.DockableWindow()
        Me.SandBarManager1 = New TD.SandBar.SandBarManager(Me.components)
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.topSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.MenuBar1 = New TD.SandBar.MenuBar()
        Me.BtnFile = New TD.SandBar.MenuBarItem()
        Me.BtnNewProject = New BxSandbarMenuButton()
        Me.BtnOpenProject = New BxSandbarMenuButton()
        Me.BtnOpenFile = New BxSandbarMenuButton()
        Me.BtnCloseProject = New BxSandbarMenuButton()
        Me.BtnClose = New BxSandbarMenuButton()
        Me.BtnSave = New BxSandbarMenuButton()
        Me.BtnSaveAs = New BxSandbarMenuButton()
        Me.BtnSaveAll = New BxSandbarMenuButton()
        Me.BtnPrint = New BxSandbarMenuButton()
        Me.BtnPrintPreview = New BxSandbarMenuButton()
        Me.BtnRecentProjects = New BxSandbarMenuButton()
        Me.BtnRecentFiles = New BxSandbarMenuButton()
        Me.BtnExit = New BxSandbarMenuButton()
        Me.BtnEdit = New TD.SandBar.MenuBarItem()
        Me.BtnUndo = New BxSandbarMenuButton()
        Me.BtnRedo = New BxSandbarMenuButton()
        Me.BtnCut = New BxSandbarMenuButton()
        Me.BtnCopy = New BxSandbarMenuButton()
        Me.BtnPaste = New BxSandbarMenuButton()
        Me.BtnDelete = New BxSandbarMenuButton()
        Me.BtnSelectAll = New BxSandbarMenuButton()
        Me.BtnAdditional = New BxSandbarMenuButton()
        Me.BtnComment = New BxSandbarMenuButton()
        Me.BtnUncomment = New BxSandbarMenuButton()
        Me.BtnIndent = New BxSandbarMenuButton()
        Me.BtnDedent = New BxSandbarMenuButton()
        Me.OutlineingMenu = New BxSandbarMenuButton()
        Me.CollapseAllOutlineingButton = New BxSandbarMenuButton()
        Me.ExpandAllOutliningButton = New BxSandbarMenuButton()
        Me.BtnFind = New BxSandbarMenuButton()
        Me.BtnFindNext = New BxSandbarMenuButton()
        Me.BtnView = New TD.SandBar.MenuBarItem()
        Me.BtnToolbars = New BxSandbarMenuButton()
        Me.BtnStandardToolbar = New BxSandbarMenuButton()
        Me.BtnDebugToolbar = New BxSandbarMenuButton()
        Me.BtnStopwatchToolbar = New BxSandbarMenuButton()
        Me.BtnDebugWindows = New BxSandbarMenuButton()
        Me.BtnBreakpoints = New BxSandbarMenuButton()
        Me.BtnLocals = New BxSandbarMenuButton()
        Me.BtnWatch1 = New BxSandbarMenuButton()
        Me.BtnWatch2 = New BxSandbarMenuButton()
        Me.BtnWatch3 = New BxSandbarMenuButton()
        Me.BtnRam = New BxSandbarMenuButton()
        Me.BtnXRam = New BxSandbarMenuButton()
        Me.MemoryWindowButton = New TD.SandBar.MenuButtonItem()
        Me.BtnProjectManager = New BxSandbarMenuButton()
        Me.BtnErrorList = New BxSandbarMenuButton()
        Me.BtnOutput = New BxSandbarMenuButton()
        Me.BtnMonitor = New BxSandbarMenuButton()
        Me.BtnMnemonics = New BxSandbarMenuButton()
        Me.BtnStart = New BxSandbarMenuButton()
        Me.OpenAstViewButton = New BxSandbarMenuButton()
        Me.BxSandbarMenuButton1 = New BxSandbarMenuButton()
        Me.BtnProject = New TD.SandBar.MenuBarItem()
        Me.BtnAdd = New BxSandbarMenuButton()
        Me.BtnNewSystem = New BxSandbarMenuButton()
        Me.MenuBtnAddExistigSystem = New BxSandbarMenuButton()
        Me.BtnNewFolder = New BxSandbarMenuButton()
        Me.BtnAddExistingFile = New BxSandbarMenuButton()
        Me.ImportPs6FileBtn = New BxSandbarMenuButton()
        Me.BtnNewSourceFile = New BxSandbarMenuButton()
        Me.BtnNewDocFile = New BxSandbarMenuButton()
        Me.BtnNewBinaryFile = New BxSandbarMenuButton()
        Me.BtnAssembleActiveSystem = New BxSandbarMenuButton()
        Me.BuildButtonForced = New BxSandbarMenuButton()
        Me.BtnBuildAll = New BxSandbarMenuButton()
        Me.BtnSetActive = New BxSandbarMenuButton()
        Me.BtnDebug = New TD.SandBar.MenuBarItem()
        Me.BtnDebugStart = New BxSandbarMenuButton()
        Me.BtnDebugPause = New BxSandbarMenuButton()
        Me.BtnDebugStop = New BxSandbarMenuButton()
        Me.BtnDebugStep = New BxSandbarMenuButton()
        Me.BtnToggleBreakpoint = New BxSandbarMenuButton()
        Me.BtnSetNextStatement = New BxSandbarMenuButton()
        Me.ExtraMenu = New TD.SandBar.MenuBarItem()
        Me.BtnLanguage = New BxSandbarMenuButton()
        Me.BtnAutomatic = New BxSandbarMenuButton()
        Me.BtnEnglish = New BxSandbarMenuButton()
        Me.BtnGerman = New BxSandbarMenuButton()
        Me.BtnIDETheme = New BxSandbarMenuButton()
        Me.BtnProgStudio = New BxSandbarMenuButton()
        Me.BtnVisualStudio = New BxSandbarMenuButton()
        Me.BtnOffice2007 = New BxSandbarMenuButton()
        Me.BtnOffice2003 = New BxSandbarMenuButton()
        Me.BtnOffice2002 = New BxSandbarMenuButton()
        Me.BtnISP = New BxSandbarMenuButton()
        Me.ExternalToolsButton1 = New BxSandbarMenuButton()
        Me.BtnOptions = New BxSandbarMenuButton()
        Me.BtnWindow = New TD.SandBar.MenuBarItem()
        Me.BtnSplitHorizontal = New BxSandbarMenuButton()
        Me.BtnSplitVertical = New BxSandbarMenuButton()
        Me.BtnNewHorizontalTabGroup = New BxSandbarMenuButton()
        Me.BtnNewVerticalTabGroup = New BxSandbarMenuButton()
        Me.BtnResetToDefaultWindowLayout = New BxSandbarMenuButton()
        Me.BtnSaveWindowLayout = New BxSandbarMenuButton()
        Me.BtnLoadWindowLayout = New BxSandbarMenuButton()
        Me.BtnHelp = New TD.SandBar.MenuBarItem()
        Me.BtnContent = New BxSandbarMenuButton()
        Me.BtnSupport = New BxSandbarMenuButton()
        Me.BtnReportBug = New BxSandbarMenuButton()
        Me.ProjectWebsiteMenuButton = New BxSandbarMenuButton()
        Me.UpdateMenuButton = New BxSandbarMenuButton()
        Me.BtnAbout = New BxSandbarMenuButton()
        Me.GodMenu = New TD.SandBar.MenuBarItem()
        Me.MenuButtonItem1 = New BxSandbarMenuButton()
        Me.MenuButtonItem2 = New BxSandbarMenuButton()
        Me.MenuButtonItem3 = New BxSandbarMenuButton()
        Me.MenuButtonItem4 = New BxSandbarMenuButton()
        Me.MenuButtonItem5 = New BxSandbarMenuButton()
        Me.TestRenderBtn = New BxSandbarMenuButton()
        Me.ThrowExceptionButton = New TD.SandBar.MenuButtonItem()
        Me.FlashBXFirmwareButton = New TD.SandBar.MenuButtonItem()
        Me.SetWindowButton = New TD.SandBar.MenuButtonItem()
        Me.GodMenuRemoveActivation = New TD.SandBar.MenuButtonItem()
        Me.EditorContextMenu = New TD.SandBar.ContextMenuBarItem()
        Me.ContextBtnEditorUndo = New BxSandbarMenuButton()
        Me.ContextBtnEditorRedo = New BxSandbarMenuButton()
        Me.ContextBtnEditorCut = New BxSandbarMenuButton()
        Me.ContextBtnEditorCopy = New BxSandbarMenuButton()
        Me.ContextBtnEditorPaste = New BxSandbarMenuButton()
        Me.ContextBtnEditorDelete = New BxSandbarMenuButton()
        Me.ContextBtnEditorSelectAll = New BxSandbarMenuButton()
        Me.ContextBtnSearch = New BxSandbarMenuButton()
        Me.ContextBtnSetNextStatement = New BxSandbarMenuButton()
        Me.ContextBtnToogleBreakpoint = New BxSandbarMenuButton()
        Me.ContextMenuTabbedDocuments = New TD.SandBar.ContextMenuBarItem()
        Me.CloseTabbedDocumentButton = New BxSandbarMenuButton()
        Me.CloseAllOtherTabbedDocumentsButton = New BxSandbarMenuButton()
        Me.CloseAllDocumentsContextMenuButton = New BxSandbarMenuButton()
        Me.ToolBarStandard = New TD.SandBar.ToolBar()
        Me.SpeedBtnNewProject = New BxSandbarButtonItem()
        Me.SpeedBtnOpenProject = New BxSandbarButtonItem()
        Me.SpeedBtnOpenFile = New BxSandbarButtonItem()
        Me.CloseAllDocumentsToolbarButton = New BxSandbarButtonItem()
        Me.SpeedBtnSave = New BxSandbarButtonItem()
        Me.SpeedBtnSaveAll = New BxSandbarButtonItem()
        Me.SpeedBtnCut = New BxSandbarButtonItem()
        Me.SpeedBtnCopy = New BxSandbarButtonItem()
        Me.SpeedbtnPaste = New BxSandbarButtonItem()
        Me.SpeedBtnDelete = New BxSandbarButtonItem()
        Me.SpeedBtnFind = New BxSandbarButtonItem()
        Me.SpeedBtnUndo = New BxSandbarButtonItem()
        Me.SpeedBtnRedo = New BxSandbarButtonItem()
        Me.SpeedBtnISP = New BxSandbarButtonItem()
        Me.SilabsBridgeButton = New BxSandbarButtonItem()
        Me.CypressBrigdeButton = New BxSandbarButtonItem()
        Me.SpeedBtnProjectManager = New BxSandbarButtonItem()
        Me.SpeedBtnErrorList = New BxSandbarButtonItem()
        Me.SpeedBtnOutput = New BxSandbarButtonItem()
        Me.SpeedBtnMonitor = New BxSandbarButtonItem()
        Me.SpeedBtnMnemonics = New BxSandbarButtonItem()
        Me.SpeedBtnBreakpointList = New BxSandbarButtonItem()
        Me.SpeedBtnLocals = New BxSandbarButtonItem()
        Me.SpeedBtnWatch1 = New BxSandbarButtonItem()
        Me.SpeedBtnWatch2 = New BxSandbarButtonItem()
        Me.SpeedBtnWatch3 = New BxSandbarButtonItem()
        Me.SpeedBtnRam = New BxSandbarButtonItem()
        Me.SpeedBtnXRam = New BxSandbarButtonItem()
        Me.ToolBarDebug = New TD.SandBar.ToolBar()
        Me.SpeedLblPC = New TD.SandBar.LabelItem()
        Me.SpeedLblMC = New TD.SandBar.LabelItem()
        Me.OverallTimeLabel = New TD.SandBar.LabelItem()
        Me.BuildAllToolbarButton = New BxSandbarButtonItem()
        Me.SpeedBtnDebugStart = New BxSandbarButtonItem()
        Me.SpeedBtnDebugPause = New BxSandbarButtonItem()
        Me.SpeedBtnDebugStop = New BxSandbarButtonItem()
        Me.SpeedBtnDebugStep = New BxSandbarButtonItem()
        Me.SetNextStatementToolbarButton = New BxSandbarButtonItem()
        Me.ToolBarStopwatch = New TD.SandBar.ToolBar()
        Me.SpeedLabelStopwatch = New TD.SandBar.LabelItem()
        Me.SpeedBtnStartStopwatch = New BxSandbarButtonItem()
        Me.SpeedBtnPauseStopwatch = New BxSandbarButtonItem()
        Me.SpeedBtnStopStopwatch = New BxSandbarButtonItem()
        Me.SpeedBtnStopwatchBase = New BxSandbarButtonItem()
        Me.StatusBar1 = New TD.SandBar.StatusBar()
        Me.StatusBarProgressbar = New TD.SandBar.ProgressBarItem()
        Me.StatusMode = New TD.SandBar.StatusBarItem()
        Me.SimulatorStatusLabel = New TD.SandBar.StatusBarItem()
        Me.StatusLine = New TD.SandBar.StatusBarItem()
        Me.StatusColumn = New TD.SandBar.StatusBarItem()
        Me.StatusOffset = New TD.SandBar.StatusBarItem()
        Me.AutoSaveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CypressUSBBridge1 = New BxCypressUSBBridge()
        Me.BxSilabsBridge1 = New BxSilabsBridge()
        Me.BxDebugger1 = New BxDebugger()
        Me.BxMcs51ChipList1 = New BxMcs51ChipList(Me.components)
        DocumentContainer1 = New TD.SandDock.DocumentContainer()
        DockContainerBottom = New TD.SandDock.DockContainer()
        DockContainerLeft = New TD.SandDock.DockContainer()
        DockContainerRight = New TD.SandDock.DockContainer()
        DockContainerBottom.SuspendLayout()
        Me.WindowMemory.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        DockContainerLeft.SuspendLayout()
        Me.WindowProjectManager.SuspendLayout()
        Me.WindowLabel.SuspendLayout()
        Me.WindowAstView.SuspendLayout()
        DockContainerRight.SuspendLayout()
        Me.topSandBarDock.SuspendLayout()
        Me.SuspendLayout()
        DocumentContainer1.ContentSize = 400
        DocumentContainer1.LayoutSystem = New TD.SandDock.SplitLayoutSystem(New System.Drawing.SizeF(250.0!, 400.0!), System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase(-1) {})
        DocumentContainer1.Location = New System.Drawing.Point(211, 0)
        DocumentContainer1.Manager = Nothing
        DocumentContainer1.Name = StringTable.StringTable.GetString(32080)
        DocumentContainer1.Size = New System.Drawing.Size(591, 435)
        DocumentContainer1.TabIndex = 0
        DockContainerBottom.ContentSize = 200
        DockContainerBottom.Controls.Add(Me.WindowOutput)
        DockContainerBottom.Controls.Add(Me.WindowErrors)
        DockContainerBottom.Controls.Add(Me.WindowMonitor)
        DockContainerBottom.Controls.Add(Me.WindowBreakpoints)
        DockContainerBottom.Controls.Add(Me.WindowMemory)
        DockContainerBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        DockContainerBottom.LayoutSystem = New TD.SandDock.SplitLayoutSystem(New System.Drawing.SizeF(591.0!, 200.0!), System.Windows.Forms.Orientation.Vertical, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(New System.Drawing.SizeF(591.0!, 200.0!), New TD.SandDock.DockControl() {Me.WindowOutput, Me.WindowErrors, Me.WindowMonitor, Me.WindowBreakpoints, Me.WindowMemory}, Me.WindowMemory)})
        DockContainerBottom.Location = New System.Drawing.Point(211, 435)
        DockContainerBottom.Manager = Me.SandDockManager1
        DockContainerBottom.Name = StringTable.StringTable.GetString(32120)
        DockContainerBottom.Size = New System.Drawing.Size(591, 204)
        DockContainerBottom.TabIndex = 2
        Me.WindowOutput.Guid = New System.Guid(StringTable.StringTable.GetString(32152))
        Me.WindowOutput.Location = New System.Drawing.Point(0, 22)
        Me.WindowOutput.Name = StringTable.StringTable.GetString(32228)
        Me.WindowOutput.ShowOptions = False
        Me.WindowOutput.Size = New System.Drawing.Size(591, 158)
        Me.WindowOutput.TabImage = My.Resources.paper_16x16
        Me.WindowOutput.TabIndex = 2
        Me.WindowOutput.Text = StringTable.StringTable.GetString(32256)
        Me.WindowErrors.Guid = New System.Guid(StringTable.StringTable.GetString(32272))
        Me.WindowErrors.Location = New System.Drawing.Point(0, 0)
        Me.WindowErrors.Name = StringTable.StringTable.GetString(32348)
        Me.WindowErrors.Owner = Nothing
        Me.WindowErrors.ShowOptions = False
        Me.WindowErrors.Size = New System.Drawing.Size(591, 158)
        Me.WindowErrors.TabImage = My.Resources.errorlist_16x16
        Me.WindowErrors.TabIndex = 7
        Me.WindowErrors.Text = StringTable.StringTable.GetString(32376)
        Me.WindowMonitor.Guid = New System.Guid(StringTable.StringTable.GetString(32404))
        Me.WindowMonitor.Location = New System.Drawing.Point(0, 0)
        Me.WindowMonitor.Name = StringTable.StringTable.GetString(32480)
        Me.WindowMonitor.ShowOptions = False
        Me.WindowMonitor.Size = New System.Drawing.Size(591, 158)
        Me.WindowMonitor.TabImage = My.Resources.monitor_16x16
        Me.WindowMonitor.TabIndex = 0
        Me.WindowMonitor.Text = StringTable.StringTable.GetString(32510)
        Me.WindowBreakpoints.Guid = New System.Guid(StringTable.StringTable.GetString(32528))
        Me.WindowBreakpoints.Location = New System.Drawing.Point(0, 0)
        Me.WindowBreakpoints.Name = StringTable.StringTable.GetString(32604)
        Me.WindowBreakpoints.ShowOptions = False
        Me.WindowBreakpoints.Size = New System.Drawing.Size(591, 158)
        Me.WindowBreakpoints.TabImage = My.Resources.breakpointlist_16x16
        Me.WindowBreakpoints.TabIndex = 0
        Me.WindowBreakpoints.Text = StringTable.StringTable.GetString(32642)
        Me.WindowMemory.Guid = New System.Guid(StringTable.StringTable.GetString(32676))
        Me.WindowMemory.Location = New System.Drawing.Point(0, 22)
        Me.WindowMemory.Name = StringTable.StringTable.GetString(32752)
        Me.WindowMemory.ShowOptions = False
        Me.WindowMemory.Size = New System.Drawing.Size(591, 158)
        Me.WindowMemory.TabImage = My.Resources.memory_window_16x16
        Me.WindowMemory.TabIndex = 7
        Me.WindowMemory.Text = StringTable.StringTable.GetString(32780)
        Me.SandDockManager1.DockSystemContainer = Me.MainPanel
        Me.SandDockManager1.OwnerForm = Me
        Me.SandDockManager1.SerializeTabbedDocuments = True
        Me.MainPanel.BackColor = System.Drawing.Color.FromArgb(87, 81, 66)
        Me.MainPanel.Controls.Add(DocumentContainer1)
        Me.MainPanel.Controls.Add(DockContainerBottom)
        Me.MainPanel.Controls.Add(DockContainerLeft)
        Me.MainPanel.Controls.Add(DockContainerRight)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(0, 75)
        Me.MainPanel.Name = StringTable.StringTable.GetString(32806)
        Me.MainPanel.Size = New System.Drawing.Size(1046, 639)
        Me.MainPanel.TabIndex = 5
        DockContainerLeft.ContentSize = 207
        DockContainerLeft.Controls.Add(Me.WindowProjectManager)
        DockContainerLeft.Controls.Add(Me.WindowMnemonicsInfo)
        DockContainerLeft.Controls.Add(Me.WindowLabel)
        DockContainerLeft.Controls.Add(Me.WindowAstView)
        DockContainerLeft.Dock = System.Windows.Forms.DockStyle.Left
        DockContainerLeft.LayoutSystem = New TD.SandDock.SplitLayoutSystem(New System.Drawing.SizeF(207.0!, 639.0!), System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(New System.Drawing.SizeF(207.0!, 639.0!), New TD.SandDock.DockControl() {Me.WindowProjectManager, Me.WindowMnemonicsInfo, Me.WindowLabel, Me.WindowAstView}, Me.WindowProjectManager)})
        DockContainerLeft.Location = New System.Drawing.Point(0, 0)
        DockContainerLeft.Manager = Me.SandDockManager1
        DockContainerLeft.Name = StringTable.StringTable.GetString(32828)
        DockContainerLeft.Size = New System.Drawing.Size(211, 639)
        DockContainerLeft.TabIndex = 0
        Me.WindowProjectManager.Controls.Add(Me.Projectmanager1)
        Me.WindowProjectManager.Controls.Add(Me.ToolBarProjectManager)
        Me.WindowProjectManager.Guid = New System.Guid(StringTable.StringTable.GetString(32860))
        Me.WindowProjectManager.Location = New System.Drawing.Point(0, 18)
        Me.WindowProjectManager.Name = StringTable.StringTable.GetString(32936)
        Me.WindowProjectManager.ShowOptions = False
        Me.WindowProjectManager.Size = New System.Drawing.Size(207, 597)
        Me.WindowProjectManager.TabImage = My.Resources.project_manager
        Me.WindowProjectManager.TabIndex = 0
        Me.WindowProjectManager.Text = StringTable.StringTable.GetString(32980)
        Me.Projectmanager1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Projectmanager1.Location = New System.Drawing.Point(0, 24)
        Me.Projectmanager1.Name = StringTable.StringTable.GetString(33014)
        Me.Projectmanager1.ProgStudio = Nothing
        Me.Projectmanager1.ShowAllFiles = False
        Me.Projectmanager1.ShowNodeTooltips = True
        Me.Projectmanager1.Size = New System.Drawing.Size(207, 573)
        Me.Projectmanager1.TabIndex = 2
        Me.Projectmanager1.TryToLoadMainAsmIfNoFilesAreOpen = False
        Me.ToolBarProjectManager.Guid = New System.Guid(StringTable.StringTable.GetString(33048))
        Me.ToolBarProjectManager.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ShowAllProjectFiles, Me.BtnRefresh})
        Me.ToolBarProjectManager.Location = New System.Drawing.Point(0, 0)
        Me.ToolBarProjectManager.Name = StringTable.StringTable.GetString(33124)
        Me.ToolBarProjectManager.Renderer = New TD.SandBar.WhidbeyRenderer()
        Me.ToolBarProjectManager.Size = New System.Drawing.Size(207, 24)
        Me.ToolBarProjectManager.TabIndex = 1
        Me.ToolBarProjectManager.Text = StringTable.StringTable.GetString(33170)
        Me.ShowAllProjectFiles.ExtraText = ""
        Me.ShowAllProjectFiles.Image = My.Resources.ShowAllFiles
        Me.ShowAllProjectFiles.TooltipStringID = 1902
        Me.ShowAllProjectFiles.ToolTipText = StringTable.StringTable.GetString(33188)
        Me.BtnRefresh.ExtraText = ""
        Me.BtnRefresh.Image = My.Resources.refresh_16x16_32
        Me.BtnRefresh.TooltipStringID = 170
        Me.BtnRefresh.ToolTipText = StringTable.StringTable.GetString(33234)
        Me.WindowMnemonicsInfo.Guid = New System.Guid(StringTable.StringTable.GetString(33264))
        Me.WindowMnemonicsInfo.Location = New System.Drawing.Point(0, 0)
        Me.WindowMnemonicsInfo.Name = StringTable.StringTable.GetString(33340)
        Me.WindowMnemonicsInfo.ShowOptions = False
        Me.WindowMnemonicsInfo.Size = New System.Drawing.Size(207, 597)
        Me.WindowMnemonicsInfo.TabImage = My.Resources.book_blue_16x16
        Me.WindowMnemonicsInfo.TabIndex = 0
        Me.WindowMnemonicsInfo.Text = StringTable.StringTable.GetString(33382)
        Me.WindowLabel.Controls.Add(Me.BxGlobalLabelViewCtrl1)
        Me.WindowLabel.Guid = New System.Guid(StringTable.StringTable.GetString(33414))
        Me.WindowLabel.Location = New System.Drawing.Point(0, 0)
        Me.WindowLabel.Name = StringTable.StringTable.GetString(33490)
        Me.WindowLabel.Size = New System.Drawing.Size(207, 597)
        Me.WindowLabel.TabImage = My.Resources.bookmark_blue_16x16_32
        Me.WindowLabel.TabIndex = 7
        Me.WindowLabel.TabText = StringTable.StringTable.GetString(33516)
        Me.WindowLabel.Text = StringTable.StringTable.GetString(33530)
        Me.BxGlobalLabelViewCtrl1.BackColor = System.Drawing.Color.White
        Me.BxGlobalLabelViewCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxGlobalLabelViewCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.BxGlobalLabelViewCtrl1.Name = StringTable.StringTable.GetString(33564)
        Me.BxGlobalLabelViewCtrl1.NumberBase = BxNumberBase.Hexadecimal
        Me.BxGlobalLabelViewCtrl1.ProgStudio = Nothing
        Me.BxGlobalLabelViewCtrl1.Size = New System.Drawing.Size(207, 597)
        Me.BxGlobalLabelViewCtrl1.TabIndex = 0
        Me.WindowAstView.Controls.Add(Me.BxASTView1)
        Me.WindowAstView.Guid = New System.Guid(StringTable.StringTable.GetString(33612))
        Me.WindowAstView.Location = New System.Drawing.Point(0, 0)
        Me.WindowAstView.Name = StringTable.StringTable.GetString(33688)
        Me.WindowAstView.Size = New System.Drawing.Size(207, 597)
        Me.WindowAstView.TabImage = My.Resources.src_16x16
        Me.WindowAstView.TabIndex = 7
        Me.WindowAstView.Text = StringTable.StringTable.GetString(33718)
        Me.WindowAstView.Visible = False
        Me.BxASTView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxASTView1.Location = New System.Drawing.Point(0, 0)
        Me.BxASTView1.Name = StringTable.StringTable.GetString(33754)
        Me.BxASTView1.Renderer = New TD.SandBar.Office2003Renderer()
        Me.BxASTView1.Size = New System.Drawing.Size(207, 597)
        Me.BxASTView1.TabIndex = 0
        DockContainerRight.ContentSize = 240
        DockContainerRight.Controls.Add(Me.WindowRam)
        DockContainerRight.Controls.Add(Me.WindowXRam)
        DockContainerRight.Controls.Add(Me.WindowLocals)
        DockContainerRight.Controls.Add(Me.WindowWatch1)
        DockContainerRight.Controls.Add(Me.WindowWatch2)
        DockContainerRight.Controls.Add(Me.WindowWatch3)
        DockContainerRight.Dock = System.Windows.Forms.DockStyle.Right
        DockContainerRight.LayoutSystem = New TD.SandDock.SplitLayoutSystem(New System.Drawing.SizeF(240.0!, 639.0!), System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(New System.Drawing.SizeF(240.0!, 318.0!), New TD.SandDock.DockControl() {Me.WindowRam, Me.WindowXRam}, Me.WindowRam), New TD.SandDock.ControlLayoutSystem(New System.Drawing.SizeF(240.0!, 318.0!), New TD.SandDock.DockControl() {Me.WindowLocals, Me.WindowWatch1, Me.WindowWatch2, Me.WindowWatch3}, Me.WindowLocals)})
        DockContainerRight.Location = New System.Drawing.Point(802, 0)
        DockContainerRight.Manager = Me.SandDockManager1
        DockContainerRight.Name = StringTable.StringTable.GetString(33778)
        DockContainerRight.Size = New System.Drawing.Size(244, 639)
        DockContainerRight.TabIndex = 3
        Me.WindowRam.Guid = New System.Guid(StringTable.StringTable.GetString(33810))
        Me.WindowRam.Location = New System.Drawing.Point(4, 18)
        Me.WindowRam.Name = StringTable.StringTable.GetString(33886)
        Me.WindowRam.ShowOptions = False
        Me.WindowRam.Size = New System.Drawing.Size(240, 276)
        Me.WindowRam.TabImage = My.Resources.ram_16x16
        Me.WindowRam.TabIndex = 2
        Me.WindowRam.Text = StringTable.StringTable.GetString(33908)
        Me.WindowXRam.Guid = New System.Guid(StringTable.StringTable.GetString(33932))
        Me.WindowXRam.Location = New System.Drawing.Point(0, 0)
        Me.WindowXRam.Name = StringTable.StringTable.GetString(34008)
        Me.WindowXRam.ShowOptions = False
        Me.WindowXRam.Size = New System.Drawing.Size(240, 276)
        Me.WindowXRam.TabImage = My.Resources.xram_16x16
        Me.WindowXRam.TabIndex = 1
        Me.WindowXRam.Text = StringTable.StringTable.GetString(34032)
        Me.WindowLocals.Guid = New System.Guid(StringTable.StringTable.GetString(34076))
        Me.WindowLocals.Location = New System.Drawing.Point(4, 340)
        Me.WindowLocals.Name = StringTable.StringTable.GetString(34152)
        Me.WindowLocals.ShowOptions = False
        Me.WindowLocals.Size = New System.Drawing.Size(240, 275)
        Me.WindowLocals.TabImage = My.Resources.locals_16x16
        Me.WindowLocals.TabIndex = 5
        Me.WindowLocals.Text = StringTable.StringTable.GetString(34180)
        Me.WindowWatch1.Guid = New System.Guid(StringTable.StringTable.GetString(34196))
        Me.WindowWatch1.Location = New System.Drawing.Point(0, 0)
        Me.WindowWatch1.Name = StringTable.StringTable.GetString(34272)
        Me.WindowWatch1.ShowOptions = False
        Me.WindowWatch1.Size = New System.Drawing.Size(240, 275)
        Me.WindowWatch1.TabImage = My.Resources.watchlist_1_16x16
        Me.WindowWatch1.TabIndex = 3
        Me.WindowWatch1.Text = StringTable.StringTable.GetString(34300)
        Me.WindowWatch2.Guid = New System.Guid(StringTable.StringTable.GetString(34318))
        Me.WindowWatch2.Location = New System.Drawing.Point(0, 0)
        Me.WindowWatch2.Name = StringTable.StringTable.GetString(34394)
        Me.WindowWatch2.ShowOptions = False
        Me.WindowWatch2.Size = New System.Drawing.Size(240, 275)
        Me.WindowWatch2.TabImage = My.Resources.watchlist_2_16x16
        Me.WindowWatch2.TabIndex = 4
        Me.WindowWatch2.Text = StringTable.StringTable.GetString(34422)
        Me.WindowWatch3.Guid = New System.Guid(StringTable.StringTable.GetString(34440))
        Me.WindowWatch3.Location = New System.Drawing.Point(0, 0)
        Me.WindowWatch3.Name = StringTable.StringTable.GetString(34516)
        Me.WindowWatch3.ShowOptions = False
        Me.WindowWatch3.Size = New System.Drawing.Size(240, 275)
        Me.WindowWatch3.TabImage = My.Resources.watchlist_3_16x16
        Me.WindowWatch3.TabIndex = 6
        Me.WindowWatch3.Text = StringTable.StringTable.GetString(34544)
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.Renderer = New TD.SandBar.WhidbeyRenderer()
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Guid = New System.Guid(StringTable.StringTable.GetString(34562))
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 75)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = StringTable.StringTable.GetString(34638)
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 639)
        Me.leftSandBarDock.TabIndex = 0
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Guid = New System.Guid(StringTable.StringTable.GetString(34672))
        Me.rightSandBarDock.Location = New System.Drawing.Point(1046, 75)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = StringTable.StringTable.GetString(34748)
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 639)
        Me.rightSandBarDock.TabIndex = 1
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Guid = New System.Guid(StringTable.StringTable.GetString(34784))
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 714)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = StringTable.StringTable.GetString(34860)
        Me.bottomSandBarDock.Size = New System.Drawing.Size(1046, 0)
        Me.bottomSandBarDock.TabIndex = 2
        Me.topSandBarDock.Controls.Add(Me.MenuBar1)
        Me.topSandBarDock.Controls.Add(Me.ToolBarStandard)
        Me.topSandBarDock.Controls.Add(Me.ToolBarDebug)
        Me.topSandBarDock.Controls.Add(Me.ToolBarStopwatch)
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Guid = New System.Guid(StringTable.StringTable.GetString(34898))
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
        Me.topSandBarDock.Manager = Me.SandBarManager1
        Me.topSandBarDock.Name = StringTable.StringTable.GetString(34974)
        Me.topSandBarDock.Size = New System.Drawing.Size(1046, 75)
        Me.topSandBarDock.TabIndex = 3
        Me.MenuBar1.Guid = New System.Guid(StringTable.StringTable.GetString(35006))
        Me.MenuBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnFile, Me.BtnEdit, Me.BtnView, Me.BtnProject, Me.BtnDebug, Me.ExtraMenu, Me.BtnWindow, Me.BtnHelp, Me.GodMenu, Me.EditorContextMenu, Me.ContextMenuTabbedDocuments})
        Me.MenuBar1.Location = New System.Drawing.Point(2, 0)
        Me.MenuBar1.Name = StringTable.StringTable.GetString(35082)
        Me.MenuBar1.OwnerForm = Me
        Me.MenuBar1.Size = New System.Drawing.Size(1044, 23)
        Me.MenuBar1.TabIndex = 0
        Me.MenuBar1.Text = StringTable.StringTable.GetString(35102)
        Me.BtnFile.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnNewProject, Me.BtnOpenProject, Me.BtnOpenFile, Me.BtnCloseProject, Me.BtnClose, Me.BtnSave, Me.BtnSaveAs, Me.BtnSaveAll, Me.BtnPrint, Me.BtnPrintPreview, Me.BtnRecentProjects, Me.BtnRecentFiles, Me.BtnExit})
        Me.BtnFile.Text = StringTable.StringTable.GetString(35122)
        Me.BtnNewProject.ExtraText = ""
        Me.BtnNewProject.Image = My.Resources.project_new
        Me.BtnNewProject.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.BtnNewProject.Text = StringTable.StringTable.GetString(35136)
        Me.BtnNewProject.TextStringID = 788
        Me.BtnOpenProject.BeginGroup = True
        Me.BtnOpenProject.ExtraText = ""
        Me.BtnOpenProject.Image = My.Resources.project_open
        Me.BtnOpenProject.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.BtnOpenProject.Text = StringTable.StringTable.GetString(35166)
        Me.BtnOpenProject.TextStringID = 152
        Me.BtnOpenFile.ExtraText = ""
        Me.BtnOpenFile.Image = My.Resources.folder_open_16x16_32
        Me.BtnOpenFile.Text = StringTable.StringTable.GetString(35198)
        Me.BtnOpenFile.TextStringID = 149
        Me.BtnCloseProject.BeginGroup = True
        Me.BtnCloseProject.ExtraText = ""
        Me.BtnCloseProject.Text = StringTable.StringTable.GetString(35226)
        Me.BtnCloseProject.TextStringID = 742
        Me.BtnClose.ExtraText = ""
        Me.BtnClose.Text = StringTable.StringTable.GetString(35264)
        Me.BtnClose.TextStringID = 740
        Me.BtnSave.BeginGroup = True
        Me.BtnSave.ExtraText = ""
        Me.BtnSave.Image = My.Resources.floppy_disk_16x16_32
        Me.BtnSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.BtnSave.Text = StringTable.StringTable.GetString(35298)
        Me.BtnSave.TextStringID = 176
        Me.BtnSaveAs.ExtraText = ""
        Me.BtnSaveAs.Image = My.Resources.save_as_16x16_32
        Me.BtnSaveAs.Text = StringTable.StringTable.GetString(35320)
        Me.BtnSaveAs.TextStringID = 819
        Me.BtnSaveAll.ExtraText = ""
        Me.BtnSaveAll.Image = My.Resources.floppy_disks_16x16_32
        Me.BtnSaveAll.Text = StringTable.StringTable.GetString(35360)
        Me.BtnSaveAll.TextStringID = 818
        Me.BtnPrint.BeginGroup = True
        Me.BtnPrint.ExtraText = ""
        Me.BtnPrint.Image = My.Resources.printer_16x16_32
        Me.BtnPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.BtnPrint.Text = StringTable.StringTable.GetString(35394)
        Me.BtnPrint.TextStringID = 803
        Me.BtnPrintPreview.ExtraText = ""
        Me.BtnPrintPreview.Text = StringTable.StringTable.GetString(35412)
        Me.BtnPrintPreview.TextStringID = 804
        Me.BtnRecentProjects.BeginGroup = True
        Me.BtnRecentProjects.ExtraText = ""
        Me.BtnRecentProjects.Image = My.Resources.project_history
        Me.BtnRecentProjects.Text = StringTable.StringTable.GetString(35444)
        Me.BtnRecentProjects.TextStringID = 811
        Me.BtnRecentFiles.ExtraText = ""
        Me.BtnRecentFiles.Image = My.Resources.documents_history
        Me.BtnRecentFiles.Text = StringTable.StringTable.GetString(35508)
        Me.BtnRecentFiles.TextStringID = 810
        Me.BtnExit.BeginGroup = True
        Me.BtnExit.ExtraText = ""
        Me.BtnExit.Text = StringTable.StringTable.GetString(35570)
        Me.BtnExit.TextStringID = 758
        Me.BtnEdit.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnUndo, Me.BtnRedo, Me.BtnCut, Me.BtnCopy, Me.BtnPaste, Me.BtnDelete, Me.BtnSelectAll, Me.BtnAdditional, Me.OutlineingMenu, Me.BtnFind, Me.BtnFindNext})
        Me.BtnEdit.Text = StringTable.StringTable.GetString(35588)
        Me.BtnUndo.ExtraText = ""
        Me.BtnUndo.Image = My.Resources.undo_16x16_32
        Me.BtnUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.BtnUndo.Text = StringTable.StringTable.GetString(35602)
        Me.BtnUndo.TextStringID = 208
        Me.BtnRedo.ExtraText = ""
        Me.BtnRedo.Image = My.Resources.redo_16x16_32
        Me.BtnRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.BtnRedo.Text = StringTable.StringTable.GetString(35626)
        Me.BtnRedo.TextStringID = 169
        Me.BtnCut.BeginGroup = True
        Me.BtnCut.ExtraText = ""
        Me.BtnCut.Image = My.Resources.cut_16x16_32
        Me.BtnCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.BtnCut.Text = StringTable.StringTable.GetString(35662)
        Me.BtnCut.TextStringID = 88
        Me.BtnCopy.ExtraText = ""
        Me.BtnCopy.Image = My.Resources.copy_16x16_32
        Me.BtnCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.BtnCopy.Text = StringTable.StringTable.GetString(35690)
        Me.BtnCopy.TextStringID = 84
        Me.BtnPaste.ExtraText = ""
        Me.BtnPaste.Image = My.Resources.paste_16x16_32
        Me.BtnPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.BtnPaste.Text = StringTable.StringTable.GetString(35710)
        Me.BtnPaste.TextStringID = 156
        Me.BtnDelete.ExtraText = ""
        Me.BtnDelete.Image = My.Resources.delete_16x16_32
        Me.BtnDelete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.BtnDelete.Text = StringTable.StringTable.GetString(35730)
        Me.BtnDelete.TextStringID = 94
        Me.BtnSelectAll.BeginGroup = True
        Me.BtnSelectAll.ExtraText = ""
        Me.BtnSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.BtnSelectAll.Text = StringTable.StringTable.GetString(35748)
        Me.BtnSelectAll.TextStringID = 187
        Me.BtnAdditional.BeginGroup = True
        Me.BtnAdditional.ExtraText = ""
        Me.BtnAdditional.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnComment, Me.BtnUncomment, Me.BtnIndent, Me.BtnDedent})
        Me.BtnAdditional.Text = StringTable.StringTable.GetString(35782)
        Me.BtnAdditional.TextStringID = 723
        Me.BtnComment.BeginGroup = True
        Me.BtnComment.ExtraText = ""
        Me.BtnComment.Image = My.Resources.Text_Comment
        Me.BtnComment.Text = StringTable.StringTable.GetString(35806)
        Me.BtnComment.TextStringID = 743
        Me.BtnUncomment.ExtraText = ""
        Me.BtnUncomment.Image = My.Resources.Text_Uncomment
        Me.BtnUncomment.Text = StringTable.StringTable.GetString(35872)
        Me.BtnUncomment.TextStringID = 842
        Me.BtnIndent.BeginGroup = True
        Me.BtnIndent.ExtraText = ""
        Me.BtnIndent.Image = My.Resources.text_indent
        Me.BtnIndent.Text = StringTable.StringTable.GetString(35950)
        Me.BtnIndent.TextStringID = 1154
        Me.BtnDedent.ExtraText = ""
        Me.BtnDedent.Image = My.Resources.text_indent_remove
        Me.BtnDedent.Text = StringTable.StringTable.GetString(35988)
        Me.BtnDedent.TextStringID = 1155
        Me.OutlineingMenu.ExtraText = ""
        Me.OutlineingMenu.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.CollapseAllOutlineingButton, Me.ExpandAllOutliningButton})
        Me.OutlineingMenu.Text = StringTable.StringTable.GetString(36028)
        Me.OutlineingMenu.TextStringID = 1303
        Me.CollapseAllOutlineingButton.ExtraText = ""
        Me.CollapseAllOutlineingButton.Text = StringTable.StringTable.GetString(36052)
        Me.CollapseAllOutlineingButton.TextStringID = 1301
        Me.ExpandAllOutliningButton.ExtraText = ""
        Me.ExpandAllOutliningButton.Text = StringTable.StringTable.GetString(36086)
        Me.ExpandAllOutliningButton.TextStringID = 1302
        Me.BtnFind.BeginGroup = True
        Me.BtnFind.ExtraText = ""
        Me.BtnFind.Image = My.Resources.find_16x16_32
        Me.BtnFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.BtnFind.Text = StringTable.StringTable.GetString(36120)
        Me.BtnFind.TextStringID = 807
        Me.BtnFindNext.ExtraText = ""
        Me.BtnFindNext.Image = My.Resources.find_again_16x16_32
        Me.BtnFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.BtnFindNext.Text = StringTable.StringTable.GetString(36148)
        Me.BtnFindNext.TextStringID = 764
        Me.BtnView.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnToolbars, Me.BtnDebugWindows, Me.BtnProjectManager, Me.BtnErrorList, Me.BtnOutput, Me.BtnMonitor, Me.BtnMnemonics, Me.BtnStart, Me.OpenAstViewButton, Me.BxSandbarMenuButton1})
        Me.BtnView.Text = StringTable.StringTable.GetString(36176)
        Me.BtnToolbars.BeginGroup = True
        Me.BtnToolbars.ExtraText = ""
        Me.BtnToolbars.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnStandardToolbar, Me.BtnDebugToolbar, Me.BtnStopwatchToolbar})
        Me.BtnToolbars.Text = StringTable.StringTable.GetString(36190)
        Me.BtnToolbars.TextStringID = 1128
        Me.BtnStandardToolbar.ExtraText = ""
        Me.BtnStandardToolbar.Text = StringTable.StringTable.GetString(36220)
        Me.BtnStandardToolbar.TextStringID = 1018
        Me.BtnDebugToolbar.ExtraText = ""
        Me.BtnDebugToolbar.Text = StringTable.StringTable.GetString(36240)
        Me.BtnDebugToolbar.TextStringID = 1014
        Me.BtnStopwatchToolbar.ExtraText = ""
        Me.BtnStopwatchToolbar.Text = StringTable.StringTable.GetString(36260)
        Me.BtnStopwatchToolbar.TextStringID = 1019
        Me.BtnDebugWindows.BeginGroup = True
        Me.BtnDebugWindows.ExtraText = ""
        Me.BtnDebugWindows.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnBreakpoints, Me.BtnLocals, Me.BtnWatch1, Me.BtnWatch2, Me.BtnWatch3, Me.BtnRam, Me.BtnXRam, Me.MemoryWindowButton})
        Me.BtnDebugWindows.Text = StringTable.StringTable.GetString(36280)
        Me.BtnDebugWindows.TextStringID = 937
        Me.BtnBreakpoints.ExtraText = ""
        Me.BtnBreakpoints.Image = My.Resources.breakpointlist_16x16
        Me.BtnBreakpoints.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftB
        Me.BtnBreakpoints.Text = StringTable.StringTable.GetString(36300)
        Me.BtnBreakpoints.TextStringID = 731
        Me.BtnLocals.BeginGroup = True
        Me.BtnLocals.ExtraText = ""
        Me.BtnLocals.Image = My.Resources.locals_16x16
        Me.BtnLocals.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftL
        Me.BtnLocals.Text = StringTable.StringTable.GetString(36326)
        Me.BtnLocals.TextStringID = 779
        Me.BtnWatch1.BeginGroup = True
        Me.BtnWatch1.ExtraText = ""
        Me.BtnWatch1.Image = My.Resources.watchlist_1_16x16
        Me.BtnWatch1.Shortcut = System.Windows.Forms.Shortcut.CtrlShift1
        Me.BtnWatch1.Text = StringTable.StringTable.GetString(36342)
        Me.BtnWatch1.TextStringID = 1379
        Me.BtnWatch2.ExtraText = ""
        Me.BtnWatch2.Image = My.Resources.watchlist_2_16x16
        Me.BtnWatch2.Shortcut = System.Windows.Forms.Shortcut.CtrlShift2
        Me.BtnWatch2.Text = StringTable.StringTable.GetString(36370)
        Me.BtnWatch2.TextStringID = 1380
        Me.BtnWatch3.ExtraText = ""
        Me.BtnWatch3.Image = My.Resources.watchlist_3_16x16
        Me.BtnWatch3.Shortcut = System.Windows.Forms.Shortcut.CtrlShift3
        Me.BtnWatch3.Text = StringTable.StringTable.GetString(36398)
        Me.BtnWatch3.TextStringID = 1381
        Me.BtnRam.BeginGroup = True
        Me.BtnRam.ExtraText = ""
        Me.BtnRam.Image = My.Resources.ram_16x16
        Me.BtnRam.Text = StringTable.StringTable.GetString(36426)
        Me.BtnRam.TextStringID = 1382
        Me.BtnXRam.ExtraText = ""
        Me.BtnXRam.Image = My.Resources.xram_16x16
        Me.BtnXRam.Text = StringTable.StringTable.GetString(36474)
        Me.BtnXRam.TextStringID = 855
        Me.MemoryWindowButton.Image = My.Resources.memory_window_16x16
        Me.MemoryWindowButton.Text = StringTable.StringTable.GetString(36528)
        Me.BtnProjectManager.BeginGroup = True
        Me.BtnProjectManager.ExtraText = ""
        Me.BtnProjectManager.Image = My.Resources.project_manager
        Me.BtnProjectManager.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftP
        Me.BtnProjectManager.Text = StringTable.StringTable.GetString(36554)
        Me.BtnProjectManager.TextStringID = 806
        Me.BtnErrorList.ExtraText = ""
        Me.BtnErrorList.Image = My.Resources.errorlist_16x16
        Me.BtnErrorList.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftE
        Me.BtnErrorList.Text = StringTable.StringTable.GetString(36588)
        Me.BtnErrorList.TextStringID = 757
        Me.BtnOutput.ExtraText = ""
        Me.BtnOutput.Image = My.Resources.paper_16x16
        Me.BtnOutput.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftO
        Me.BtnOutput.Text = StringTable.StringTable.GetString(36614)
        Me.BtnOutput.TextStringID = 800
        Me.BtnMonitor.ExtraText = ""
        Me.BtnMonitor.Image = My.Resources.monitor_16x16
        Me.BtnMonitor.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftM
        Me.BtnMonitor.Text = StringTable.StringTable.GetString(36632)
        Me.BtnMonitor.TextStringID = 783
        Me.BtnMnemonics.ExtraText = ""
        Me.BtnMnemonics.Image = My.Resources.book_blue_16x16
        Me.BtnMnemonics.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftI
        Me.BtnMnemonics.Text = StringTable.StringTable.GetString(36650)
        Me.BtnMnemonics.TextStringID = 781
        Me.BtnStart.ExtraText = ""
        Me.BtnStart.Image = My.Resources.startpage_16x16
        Me.BtnStart.Text = StringTable.StringTable.GetString(36698)
        Me.BtnStart.TextStringID = 832
        Me.OpenAstViewButton.ExtraText = ""
        Me.OpenAstViewButton.Image = My.Resources.src_16x16
        Me.OpenAstViewButton.Text = StringTable.StringTable.GetString(36722)
        Me.OpenAstViewButton.TextStringID = 1378
        Me.OpenAstViewButton.Visible = False
        Me.BxSandbarMenuButton1.ExtraText = ""
        Me.BxSandbarMenuButton1.Image = My.Resources.bookmark_blue_16x16_32
        Me.BxSandbarMenuButton1.Shortcut = System.Windows.Forms.Shortcut.None
        Me.BxSandbarMenuButton1.Text = StringTable.StringTable.GetString(36758)
        Me.BxSandbarMenuButton1.TextStringID = 1742
        Me.BtnProject.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnAdd, Me.BtnAssembleActiveSystem, Me.BuildButtonForced, Me.BtnBuildAll, Me.BtnSetActive})
        Me.BtnProject.Text = StringTable.StringTable.GetString(36786)
        Me.BtnAdd.BeginGroup = True
        Me.BtnAdd.Enabled = False
        Me.BtnAdd.ExtraText = ""
        Me.BtnAdd.Image = My.Resources.add2_16x16
        Me.BtnAdd.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnNewSystem, Me.MenuBtnAddExistigSystem, Me.BtnNewFolder, Me.BtnAddExistingFile, Me.ImportPs6FileBtn, Me.BtnNewSourceFile, Me.BtnNewDocFile, Me.BtnNewBinaryFile})
        Me.BtnAdd.Text = StringTable.StringTable.GetString(36806)
        Me.BtnAdd.TextStringID = 1036
        Me.BtnNewSystem.ExtraText = ""
        Me.BtnNewSystem.Image = My.Resources.system_node_new
        Me.BtnNewSystem.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnNewSystem.Shortcut2 = System.Windows.Forms.Shortcut.CtrlS
        Me.BtnNewSystem.Text = StringTable.StringTable.GetString(36830)
        Me.BtnNewSystem.TextStringID = 552
        Me.MenuBtnAddExistigSystem.ExtraText = ""
        Me.MenuBtnAddExistigSystem.Image = My.Resources.system_add
        Me.MenuBtnAddExistigSystem.Text = StringTable.StringTable.GetString(36858)
        Me.MenuBtnAddExistigSystem.TextStringID = 1037
        Me.BtnNewFolder.BeginGroup = True
        Me.BtnNewFolder.ExtraText = ""
        Me.BtnNewFolder.Image = My.Resources.folder_new_16x16
        Me.BtnNewFolder.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnNewFolder.Shortcut2 = System.Windows.Forms.Shortcut.CtrlF
        Me.BtnNewFolder.Text = StringTable.StringTable.GetString(36924)
        Me.BtnNewFolder.TextStringID = 551
        Me.BtnAddExistingFile.BeginGroup = True
        Me.BtnAddExistingFile.ExtraText = ""
        Me.BtnAddExistingFile.Image = My.Resources.file_unknown_add
        Me.BtnAddExistingFile.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnAddExistingFile.Shortcut2 = System.Windows.Forms.Shortcut.CtrlE
        Me.BtnAddExistingFile.Text = StringTable.StringTable.GetString(36982)
        Me.BtnAddExistingFile.TextStringID = 722
        Me.ImportPs6FileBtn.ExtraText = ""
        Me.ImportPs6FileBtn.Image = My.Resources.file_unknown_add
        Me.ImportPs6FileBtn.Shortcut = System.Windows.Forms.Shortcut.None
        Me.ImportPs6FileBtn.Shortcut2 = System.Windows.Forms.Shortcut.None
        Me.ImportPs6FileBtn.Text = StringTable.StringTable.GetString(37050)
        Me.ImportPs6FileBtn.TextStringID = 1817
        Me.BtnNewSourceFile.BeginGroup = True
        Me.BtnNewSourceFile.ExtraText = ""
        Me.BtnNewSourceFile.Image = My.Resources.src_new
        Me.BtnNewSourceFile.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnNewSourceFile.Shortcut2 = System.Windows.Forms.Shortcut.CtrlN
        Me.BtnNewSourceFile.Text = StringTable.StringTable.GetString(37096)
        Me.BtnNewSourceFile.TextStringID = 548
        Me.BtnNewDocFile.ExtraText = ""
        Me.BtnNewDocFile.Image = My.Resources.file_RTF__new_16x16
        Me.BtnNewDocFile.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnNewDocFile.Shortcut2 = System.Windows.Forms.Shortcut.CtrlD
        Me.BtnNewDocFile.Text = StringTable.StringTable.GetString(37140)
        Me.BtnNewDocFile.TextStringID = 550
        Me.BtnNewBinaryFile.ExtraText = ""
        Me.BtnNewBinaryFile.Image = My.Resources.bin_new
        Me.BtnNewBinaryFile.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnNewBinaryFile.Shortcut2 = System.Windows.Forms.Shortcut.CtrlB
        Me.BtnNewBinaryFile.Text = StringTable.StringTable.GetString(37192)
        Me.BtnNewBinaryFile.TextStringID = 549
        Me.BtnAssembleActiveSystem.BeginGroup = True
        Me.BtnAssembleActiveSystem.Enabled = False
        Me.BtnAssembleActiveSystem.ExtraText = ""
        Me.BtnAssembleActiveSystem.Image = My.Resources.Build
        Me.BtnAssembleActiveSystem.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF5
        Me.BtnAssembleActiveSystem.Text = StringTable.StringTable.GetString(37228)
        Me.BtnAssembleActiveSystem.TextStringID = 733
        Me.BuildButtonForced.Enabled = False
        Me.BuildButtonForced.ExtraText = ""
        Me.BuildButtonForced.Image = My.Resources.Build
        Me.BuildButtonForced.Text = StringTable.StringTable.GetString(37280)
        Me.BuildButtonForced.TextStringID = 1375
        Me.BtnBuildAll.Enabled = False
        Me.BtnBuildAll.ExtraText = ""
        Me.BtnBuildAll.Image = My.Resources.Build
        Me.BtnBuildAll.Text = StringTable.StringTable.GetString(37340)
        Me.BtnBuildAll.TextStringID = 732
        Me.BtnBuildAll.Visible = False
        Me.BtnSetActive.BeginGroup = True
        Me.BtnSetActive.Enabled = False
        Me.BtnSetActive.ExtraText = ""
        Me.BtnSetActive.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.BtnSetActive.Shortcut2 = System.Windows.Forms.Shortcut.CtrlA
        Me.BtnSetActive.Text = StringTable.StringTable.GetString(37388)
        Me.BtnSetActive.TextStringID = 824
        Me.BtnDebug.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnDebugStart, Me.BtnDebugPause, Me.BtnDebugStop, Me.BtnDebugStep, Me.BtnToggleBreakpoint, Me.BtnSetNextStatement})
        Me.BtnDebug.Text = StringTable.StringTable.GetString(37442)
        Me.BtnDebugStart.Enabled = False
        Me.BtnDebugStart.ExtraText = ""
        Me.BtnDebugStart.Image = My.Resources.start_green_16x16_32
        Me.BtnDebugStart.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.BtnDebugStart.Text = StringTable.StringTable.GetString(37458)
        Me.BtnDebugStart.TextStringID = 831
        Me.BtnDebugPause.Enabled = False
        Me.BtnDebugPause.ExtraText = ""
        Me.BtnDebugPause.Image = My.Resources.pause_blue_16x16
        Me.BtnDebugPause.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.BtnDebugPause.Text = StringTable.StringTable.GetString(37476)
        Me.BtnDebugPause.TextStringID = 802
        Me.BtnDebugStop.Enabled = False
        Me.BtnDebugStop.ExtraText = ""
        Me.BtnDebugStop.Image = My.Resources.stop_red_16x16
        Me.BtnDebugStop.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.BtnDebugStop.Text = StringTable.StringTable.GetString(37504)
        Me.BtnDebugStop.TextStringID = 834
        Me.BtnDebugStep.Enabled = False
        Me.BtnDebugStep.ExtraText = ""
        Me.BtnDebugStep.Image = My.Resources.single_step_16x16
        Me.BtnDebugStep.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.BtnDebugStep.Text = StringTable.StringTable.GetString(37522)
        Me.BtnDebugStep.TextStringID = 828
        Me.BtnToggleBreakpoint.BeginGroup = True
        Me.BtnToggleBreakpoint.Enabled = False
        Me.BtnToggleBreakpoint.ExtraText = ""
        Me.BtnToggleBreakpoint.Image = My.Resources.breakpoint_toggle_16x16
        Me.BtnToggleBreakpoint.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.BtnToggleBreakpoint.Text = StringTable.StringTable.GetString(37552)
        Me.BtnToggleBreakpoint.TextStringID = 840
        Me.BtnSetNextStatement.BeginGroup = True
        Me.BtnSetNextStatement.Enabled = False
        Me.BtnSetNextStatement.ExtraText = ""
        Me.BtnSetNextStatement.Image = My.Resources.arrow_right_blue_16x16
        Me.BtnSetNextStatement.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.BtnSetNextStatement.Text = StringTable.StringTable.GetString(37598)
        Me.BtnSetNextStatement.TextStringID = 823
        Me.ExtraMenu.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnLanguage, Me.BtnIDETheme, Me.BtnISP, Me.ExternalToolsButton1, Me.BtnOptions})
        Me.ExtraMenu.Text = StringTable.StringTable.GetString(37648)
        Me.BtnLanguage.ExtraText = ""
        Me.BtnLanguage.Image = My.Resources.language_16x16
        Me.BtnLanguage.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnAutomatic, Me.BtnEnglish, Me.BtnGerman})
        Me.BtnLanguage.Text = StringTable.StringTable.GetString(37664)
        Me.BtnLanguage.TextStringID = 118
        Me.BtnAutomatic.Checked = True
        Me.BtnAutomatic.ExtraText = ""
        Me.BtnAutomatic.Text = StringTable.StringTable.GetString(37682)
        Me.BtnAutomatic.TextStringID = 17
        Me.BtnEnglish.ExtraText = ""
        Me.BtnEnglish.Image = My.Resources.us
        Me.BtnEnglish.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.BtnEnglish.Shortcut2 = System.Windows.Forms.Shortcut.CtrlE
        Me.BtnEnglish.Text = StringTable.StringTable.GetString(37708)
        Me.BtnEnglish.TextStringID = 24
        Me.BtnGerman.ExtraText = ""
        Me.BtnGerman.Image = My.Resources.de
        Me.BtnGerman.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.BtnGerman.Shortcut2 = System.Windows.Forms.Shortcut.CtrlD
        Me.BtnGerman.Text = StringTable.StringTable.GetString(37728)
        Me.BtnGerman.TextStringID = 27
        Me.BtnIDETheme.ExtraText = ""
        Me.BtnIDETheme.Image = My.Resources.ide_theme_16x16
        Me.BtnIDETheme.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnProgStudio, Me.BtnVisualStudio, Me.BtnOffice2007, Me.BtnOffice2003, Me.BtnOffice2002})
        Me.BtnIDETheme.Text = StringTable.StringTable.GetString(37746)
        Me.BtnIDETheme.TextStringID = 772
        Me.BtnProgStudio.ExtraText = ""
        Me.BtnProgStudio.Text = StringTable.StringTable.GetString(37780)
        Me.BtnProgStudio.TextStringID = 805
        Me.BtnVisualStudio.BeginGroup = True
        Me.BtnVisualStudio.Checked = True
        Me.BtnVisualStudio.ExtraText = ""
        Me.BtnVisualStudio.Text = StringTable.StringTable.GetString(37800)
        Me.BtnVisualStudio.TextStringID = 847
        Me.BtnOffice2007.ExtraText = ""
        Me.BtnOffice2007.Text = StringTable.StringTable.GetString(37838)
        Me.BtnOffice2007.TextStringID = 1464
        Me.BtnOffice2003.ExtraText = ""
        Me.BtnOffice2003.Text = StringTable.StringTable.GetString(37872)
        Me.BtnOffice2003.TextStringID = 793
        Me.BtnOffice2002.ExtraText = ""
        Me.BtnOffice2002.Text = StringTable.StringTable.GetString(37906)
        Me.BtnOffice2002.TextStringID = 792
        Me.BtnISP.BeginGroup = True
        Me.BtnISP.ExtraText = ""
        Me.BtnISP.Image = My.Resources.isp_16x16
        Me.BtnISP.Text = StringTable.StringTable.GetString(37940)
        Me.BtnISP.TextStringID = 776
        Me.ExternalToolsButton1.ExtraText = ""
        Me.ExternalToolsButton1.Image = My.Resources.toolbox_16x16_32
        Me.ExternalToolsButton1.Text = StringTable.StringTable.GetString(37960)
        Me.ExternalToolsButton1.TextStringID = 1422
        Me.BtnOptions.BeginGroup = True
        Me.BtnOptions.ExtraText = ""
        Me.BtnOptions.Image = My.Resources.options_16x161
        Me.BtnOptions.Text = StringTable.StringTable.GetString(37998)
        Me.BtnOptions.TextStringID = 154
        Me.BtnWindow.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnSplitHorizontal, Me.BtnSplitVertical, Me.BtnNewHorizontalTabGroup, Me.BtnNewVerticalTabGroup, Me.BtnResetToDefaultWindowLayout, Me.BtnSaveWindowLayout, Me.BtnLoadWindowLayout})
        Me.BtnWindow.MdiWindowList = True
        Me.BtnWindow.Text = StringTable.StringTable.GetString(38018)
        Me.BtnSplitHorizontal.ExtraText = ""
        Me.BtnSplitHorizontal.Image = My.Resources.split_horizontal_16x16
        Me.BtnSplitHorizontal.Text = StringTable.StringTable.GetString(38036)
        Me.BtnSplitHorizontal.TextStringID = 829
        Me.BtnSplitVertical.ExtraText = ""
        Me.BtnSplitVertical.Image = My.Resources.split_vertical_16x16
        Me.BtnSplitVertical.Text = StringTable.StringTable.GetString(38090)
        Me.BtnSplitVertical.TextStringID = 830
        Me.BtnNewHorizontalTabGroup.BeginGroup = True
        Me.BtnNewHorizontalTabGroup.ExtraText = ""
        Me.BtnNewHorizontalTabGroup.Image = My.Resources.tabgroup_horizontal_16x16
        Me.BtnNewHorizontalTabGroup.Text = StringTable.StringTable.GetString(38140)
        Me.BtnNewHorizontalTabGroup.TextStringID = 787
        Me.BtnNewVerticalTabGroup.ExtraText = ""
        Me.BtnNewVerticalTabGroup.Image = My.Resources.tabgroup_vertical_16x16
        Me.BtnNewVerticalTabGroup.Text = StringTable.StringTable.GetString(38198)
        Me.BtnNewVerticalTabGroup.TextStringID = 791
        Me.BtnResetToDefaultWindowLayout.BeginGroup = True
        Me.BtnResetToDefaultWindowLayout.ExtraText = ""
        Me.BtnResetToDefaultWindowLayout.Text = StringTable.StringTable.GetString(38252)
        Me.BtnResetToDefaultWindowLayout.TextStringID = 1107
        Me.BtnSaveWindowLayout.ExtraText = ""
        Me.BtnSaveWindowLayout.Text = StringTable.StringTable.GetString(38308)
        Me.BtnSaveWindowLayout.TextStringID = 1114
        Me.BtnLoadWindowLayout.ExtraText = ""
        Me.BtnLoadWindowLayout.Text = StringTable.StringTable.GetString(38358)
        Me.BtnLoadWindowLayout.TextStringID = 1090
        Me.BtnHelp.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnContent, Me.BtnSupport, Me.BtnReportBug, Me.ProjectWebsiteMenuButton, Me.UpdateMenuButton, Me.BtnAbout})
        Me.BtnHelp.Text = StringTable.StringTable.GetString(38400)
        Me.BtnContent.ExtraText = ""
        Me.BtnContent.Image = My.Resources.help2_16x16_32
        Me.BtnContent.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.BtnContent.Text = StringTable.StringTable.GetString(38414)
        Me.BtnContent.TextStringID = 771
        Me.BtnSupport.BeginGroup = True
        Me.BtnSupport.ExtraText = ""
        Me.BtnSupport.Image = My.Resources.support_mail2_16x16_32
        Me.BtnSupport.Text = StringTable.StringTable.GetString(38430)
        Me.BtnSupport.TextStringID = 837
        Me.BtnReportBug.ExtraText = ""
        Me.BtnReportBug.Image = My.Resources.bug_16x161
        Me.BtnReportBug.Text = StringTable.StringTable.GetString(38472)
        Me.BtnReportBug.TextStringID = 1848
        Me.ProjectWebsiteMenuButton.BeginGroup = True
        Me.ProjectWebsiteMenuButton.ExtraText = ""
        Me.ProjectWebsiteMenuButton.Image = My.Resources.home_16x16
        Me.ProjectWebsiteMenuButton.Text = StringTable.StringTable.GetString(38526)
        Me.ProjectWebsiteMenuButton.TextStringID = 1527
        Me.UpdateMenuButton.ExtraText = ""
        Me.UpdateMenuButton.Image = My.Resources.software_update_16x16
        Me.UpdateMenuButton.Text = StringTable.StringTable.GetString(38562)
        Me.UpdateMenuButton.TextStringID = 1443
        Me.BtnAbout.BeginGroup = True
        Me.BtnAbout.ExtraText = ""
        Me.BtnAbout.Image = My.Resources.info2_16x16_32
        Me.BtnAbout.Text = StringTable.StringTable.GetString(38612)
        Me.BtnAbout.TextStringID = 1383
        Me.GodMenu.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.MenuButtonItem1, Me.MenuButtonItem2, Me.MenuButtonItem3, Me.MenuButtonItem4, Me.MenuButtonItem5, Me.TestRenderBtn, Me.ThrowExceptionButton, Me.FlashBXFirmwareButton, Me.SetWindowButton, Me.GodMenuRemoveActivation})
        Me.GodMenu.Text = StringTable.StringTable.GetString(38680)
        Me.GodMenu.Visible = False
        Me.MenuButtonItem1.ExtraText = ""
        Me.MenuButtonItem1.Text = StringTable.StringTable.GetString(38690)
        Me.MenuButtonItem2.ExtraText = ""
        Me.MenuButtonItem2.Text = StringTable.StringTable.GetString(38786)
        Me.MenuButtonItem3.ExtraText = ""
        Me.MenuButtonItem3.Text = StringTable.StringTable.GetString(38828)
        Me.MenuButtonItem4.ExtraText = ""
        Me.MenuButtonItem4.Text = StringTable.StringTable.GetString(38876)
        Me.MenuButtonItem5.ExtraText = ""
        Me.MenuButtonItem5.Text = StringTable.StringTable.GetString(38940)
        Me.TestRenderBtn.ExtraText = ""
        Me.TestRenderBtn.Text = StringTable.StringTable.GetString(38996)
        Me.ThrowExceptionButton.Image = My.Resources.bug_16x16
        Me.ThrowExceptionButton.Text = StringTable.StringTable.GetString(39054)
        Me.FlashBXFirmwareButton.Image = My.Resources.flash_yellow_16x16_32
        Me.FlashBXFirmwareButton.Text = StringTable.StringTable.GetString(39088)
        Me.SetWindowButton.Text = StringTable.StringTable.GetString(39140)
        Me.GodMenuRemoveActivation.Text = StringTable.StringTable.GetString(39194)
        Me.EditorContextMenu.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ContextBtnEditorUndo, Me.ContextBtnEditorRedo, Me.ContextBtnEditorCut, Me.ContextBtnEditorCopy, Me.ContextBtnEditorPaste, Me.ContextBtnEditorDelete, Me.ContextBtnEditorSelectAll, Me.ContextBtnSearch, Me.ContextBtnSetNextStatement, Me.ContextBtnToogleBreakpoint})
        Me.EditorContextMenu.Text = StringTable.StringTable.GetString(39240)
        Me.EditorContextMenu.Visible = False
        Me.ContextBtnEditorUndo.ExtraText = ""
        Me.ContextBtnEditorUndo.Image = My.Resources.undo_16x16_32
        Me.ContextBtnEditorUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.ContextBtnEditorUndo.Text = StringTable.StringTable.GetString(39252)
        Me.ContextBtnEditorUndo.TextStringID = 208
        Me.ContextBtnEditorRedo.ExtraText = ""
        Me.ContextBtnEditorRedo.Image = My.Resources.redo_16x16_32
        Me.ContextBtnEditorRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.ContextBtnEditorRedo.Text = StringTable.StringTable.GetString(39276)
        Me.ContextBtnEditorRedo.TextStringID = 169
        Me.ContextBtnEditorCut.BeginGroup = True
        Me.ContextBtnEditorCut.ExtraText = ""
        Me.ContextBtnEditorCut.Image = My.Resources.cut_16x16_32
        Me.ContextBtnEditorCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.ContextBtnEditorCut.Text = StringTable.StringTable.GetString(39312)
        Me.ContextBtnEditorCut.TextStringID = 88
        Me.ContextBtnEditorCopy.ExtraText = ""
        Me.ContextBtnEditorCopy.Image = My.Resources.copy_16x16_32
        Me.ContextBtnEditorCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.ContextBtnEditorCopy.Text = StringTable.StringTable.GetString(39340)
        Me.ContextBtnEditorCopy.TextStringID = 84
        Me.ContextBtnEditorPaste.ExtraText = ""
        Me.ContextBtnEditorPaste.Image = My.Resources.paste_16x16_32
        Me.ContextBtnEditorPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.ContextBtnEditorPaste.Text = StringTable.StringTable.GetString(39360)
        Me.ContextBtnEditorPaste.TextStringID = 156
        Me.ContextBtnEditorDelete.ExtraText = ""
        Me.ContextBtnEditorDelete.Image = My.Resources.delete_16x16_32
        Me.ContextBtnEditorDelete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.ContextBtnEditorDelete.Text = StringTable.StringTable.GetString(39380)
        Me.ContextBtnEditorDelete.TextStringID = 94
        Me.ContextBtnEditorSelectAll.BeginGroup = True
        Me.ContextBtnEditorSelectAll.ExtraText = ""
        Me.ContextBtnEditorSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.ContextBtnEditorSelectAll.Text = StringTable.StringTable.GetString(39398)
        Me.ContextBtnEditorSelectAll.TextStringID = 187
        Me.ContextBtnSearch.BeginGroup = True
        Me.ContextBtnSearch.ExtraText = ""
        Me.ContextBtnSearch.Image = My.Resources.find_16x16_32
        Me.ContextBtnSearch.Text = StringTable.StringTable.GetString(39432)
        Me.ContextBtnSearch.TextStringID = 807
        Me.ContextBtnSetNextStatement.BeginGroup = True
        Me.ContextBtnSetNextStatement.ExtraText = ""
        Me.ContextBtnSetNextStatement.Image = My.Resources.arrow_right_blue_16x16
        Me.ContextBtnSetNextStatement.Text = StringTable.StringTable.GetString(39460)
        Me.ContextBtnSetNextStatement.TextStringID = 823
        Me.ContextBtnToogleBreakpoint.ExtraText = ""
        Me.ContextBtnToogleBreakpoint.Image = My.Resources.breakpoint_toggle_16x16
        Me.ContextBtnToogleBreakpoint.Text = StringTable.StringTable.GetString(39510)
        Me.ContextBtnToogleBreakpoint.TextStringID = 840
        Me.ContextMenuTabbedDocuments.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.CloseTabbedDocumentButton, Me.CloseAllOtherTabbedDocumentsButton, Me.CloseAllDocumentsContextMenuButton})
        Me.CloseTabbedDocumentButton.ExtraText = ""
        Me.CloseTabbedDocumentButton.Text = StringTable.StringTable.GetString(39556)
        Me.CloseTabbedDocumentButton.TextStringID = 81
        Me.CloseAllOtherTabbedDocumentsButton.ExtraText = ""
        Me.CloseAllOtherTabbedDocumentsButton.Text = StringTable.StringTable.GetString(39578)
        Me.CloseAllOtherTabbedDocumentsButton.TextStringID = 1539
        Me.CloseAllDocumentsContextMenuButton.ExtraText = ""
        Me.CloseAllDocumentsContextMenuButton.Image = My.Resources.folder_close_all_16x16_32
        Me.CloseAllDocumentsContextMenuButton.Text = StringTable.StringTable.GetString(39646)
        Me.CloseAllDocumentsContextMenuButton.TextStringID = 1525
        Me.ToolBarStandard.DockLine = 1
        Me.ToolBarStandard.Guid = New System.Guid(StringTable.StringTable.GetString(39698))
        Me.ToolBarStandard.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.SpeedBtnNewProject, Me.SpeedBtnOpenProject, Me.SpeedBtnOpenFile, Me.CloseAllDocumentsToolbarButton, Me.SpeedBtnSave, Me.SpeedBtnSaveAll, Me.SpeedBtnCut, Me.SpeedBtnCopy, Me.SpeedbtnPaste, Me.SpeedBtnDelete, Me.SpeedBtnFind, Me.SpeedBtnUndo, Me.SpeedBtnRedo, Me.SpeedBtnISP, Me.SilabsBridgeButton, Me.CypressBrigdeButton, Me.SpeedBtnProjectManager, Me.SpeedBtnErrorList, Me.SpeedBtnOutput, Me.SpeedBtnMonitor, Me.SpeedBtnMnemonics, Me.SpeedBtnBreakpointList, Me.SpeedBtnLocals, Me.SpeedBtnWatch1, Me.SpeedBtnWatch2, Me.SpeedBtnWatch3, Me.SpeedBtnRam, Me.SpeedBtnXRam})
        Me.ToolBarStandard.Location = New System.Drawing.Point(2, 23)
        Me.ToolBarStandard.Name = StringTable.StringTable.GetString(39774)
        Me.ToolBarStandard.Size = New System.Drawing.Size(731, 26)
        Me.ToolBarStandard.TabIndex = 1
        Me.ToolBarStandard.Text = StringTable.StringTable.GetString(39808)
        Me.SpeedBtnNewProject.ExtraText = ""
        Me.SpeedBtnNewProject.Image = My.Resources.project_new
        Me.SpeedBtnNewProject.ToolTipText = StringTable.StringTable.GetString(39828)
        Me.SpeedBtnOpenProject.ExtraText = ""
        Me.SpeedBtnOpenProject.Image = My.Resources.project_open
        Me.SpeedBtnOpenProject.ToolTipText = StringTable.StringTable.GetString(39854)
        Me.SpeedBtnOpenFile.BeginGroup = True
        Me.SpeedBtnOpenFile.ExtraText = ""
        Me.SpeedBtnOpenFile.Image = My.Resources.folder_open_16x16_32
        Me.SpeedBtnOpenFile.ToolTipText = StringTable.StringTable.GetString(39882)
        Me.CloseAllDocumentsToolbarButton.ExtraText = ""
        Me.CloseAllDocumentsToolbarButton.Image = My.Resources.folder_close_all_16x16_32
        Me.CloseAllDocumentsToolbarButton.TooltipStringID = 1525
        Me.CloseAllDocumentsToolbarButton.ToolTipText = StringTable.StringTable.GetString(39904)
        Me.SpeedBtnSave.ExtraText = ""
        Me.SpeedBtnSave.Image = My.Resources.floppy_disk_16x16_32
        Me.SpeedBtnSave.ToolTipText = StringTable.StringTable.GetString(39956)
        Me.SpeedBtnSaveAll.ExtraText = ""
        Me.SpeedBtnSaveAll.Image = My.Resources.floppy_disks_16x16_32
        Me.SpeedBtnSaveAll.ToolTipText = StringTable.StringTable.GetString(39968)
        Me.SpeedBtnCut.BeginGroup = True
        Me.SpeedBtnCut.Enabled = False
        Me.SpeedBtnCut.ExtraText = ""
        Me.SpeedBtnCut.Image = My.Resources.cut_16x16_32
        Me.SpeedBtnCut.ToolTipText = StringTable.StringTable.GetString(39988)
        Me.SpeedBtnCopy.Enabled = False
        Me.SpeedBtnCopy.ExtraText = ""
        Me.SpeedBtnCopy.Image = My.Resources.copy_16x16_32
        Me.SpeedBtnCopy.ToolTipText = StringTable.StringTable.GetString(39998)
        Me.SpeedbtnPaste.Enabled = False
        Me.SpeedbtnPaste.ExtraText = ""
        Me.SpeedbtnPaste.Image = My.Resources.paste_16x16_32
        Me.SpeedbtnPaste.ToolTipText = StringTable.StringTable.GetString(40010)
        Me.SpeedBtnDelete.Enabled = False
        Me.SpeedBtnDelete.ExtraText = ""
        Me.SpeedBtnDelete.Image = My.Resources.delete_16x16_32
        Me.SpeedBtnDelete.ToolTipText = StringTable.StringTable.GetString(40024)
        Me.SpeedBtnFind.BeginGroup = True
        Me.SpeedBtnFind.Enabled = False
        Me.SpeedBtnFind.ExtraText = ""
        Me.SpeedBtnFind.Image = My.Resources.find_16x16_32
        Me.SpeedBtnFind.ToolTipText = StringTable.StringTable.GetString(40040)
        Me.SpeedBtnUndo.BeginGroup = True
        Me.SpeedBtnUndo.Enabled = False
        Me.SpeedBtnUndo.ExtraText = ""
        Me.SpeedBtnUndo.Image = My.Resources.undo_16x16_32
        Me.SpeedBtnUndo.ToolTipText = StringTable.StringTable.GetString(40052)
        Me.SpeedBtnRedo.Enabled = False
        Me.SpeedBtnRedo.ExtraText = ""
        Me.SpeedBtnRedo.Image = My.Resources.redo_16x16_32
        Me.SpeedBtnRedo.ToolTipText = StringTable.StringTable.GetString(40064)
        Me.SpeedBtnISP.BeginGroup = True
        Me.SpeedBtnISP.Enabled = False
        Me.SpeedBtnISP.ExtraText = ""
        Me.SpeedBtnISP.Image = My.Resources.isp_16x161
        Me.SpeedBtnISP.ToolTipText = StringTable.StringTable.GetString(40076)
        Me.SilabsBridgeButton.Enabled = False
        Me.SilabsBridgeButton.ExtraText = ""
        Me.SilabsBridgeButton.Image = My.Resources.silabs_16x16
        Me.SilabsBridgeButton.ToolTipText = StringTable.StringTable.GetString(40096)
        Me.CypressBrigdeButton.Enabled = False
        Me.CypressBrigdeButton.ExtraText = ""
        Me.CypressBrigdeButton.Image = My.Resources.cypress_16x16_Border
        Me.CypressBrigdeButton.ToolTipText = StringTable.StringTable.GetString(40120)
        Me.SpeedBtnProjectManager.BeginGroup = True
        Me.SpeedBtnProjectManager.ExtraText = ""
        Me.SpeedBtnProjectManager.Image = My.Resources.project_manager
        Me.SpeedBtnProjectManager.ToolTipText = StringTable.StringTable.GetString(40146)
        Me.SpeedBtnErrorList.ExtraText = ""
        Me.SpeedBtnErrorList.Image = My.Resources.ErrorListWindow
        Me.SpeedBtnErrorList.ToolTipText = StringTable.StringTable.GetString(40180)
        Me.SpeedBtnOutput.ExtraText = ""
        Me.SpeedBtnOutput.Image = My.Resources.paper_16x16
        Me.SpeedBtnOutput.ToolTipText = StringTable.StringTable.GetString(40204)
        Me.SpeedBtnMonitor.ExtraText = ""
        Me.SpeedBtnMonitor.Image = My.Resources.monitor_16x16
        Me.SpeedBtnMonitor.ToolTipText = StringTable.StringTable.GetString(40220)
        Me.SpeedBtnMnemonics.ExtraText = ""
        Me.SpeedBtnMnemonics.Image = My.Resources.book_blue_16x16
        Me.SpeedBtnMnemonics.ToolTipText = StringTable.StringTable.GetString(40238)
        Me.SpeedBtnBreakpointList.BeginGroup = True
        Me.SpeedBtnBreakpointList.ExtraText = ""
        Me.SpeedBtnBreakpointList.Image = My.Resources.breakpointlist_16x16
        Me.SpeedBtnBreakpointList.ToolTipText = StringTable.StringTable.GetString(40270)
        Me.SpeedBtnBreakpointList.Visible = False
        Me.SpeedBtnLocals.BeginGroup = True
        Me.SpeedBtnLocals.ExtraText = ""
        Me.SpeedBtnLocals.Image = My.Resources.locals_16x16
        Me.SpeedBtnLocals.ToolTipText = StringTable.StringTable.GetString(40304)
        Me.SpeedBtnLocals.Visible = False
        Me.SpeedBtnWatch1.ExtraText = ""
        Me.SpeedBtnWatch1.Image = My.Resources.watchlist_1_16x16
        Me.SpeedBtnWatch1.ToolTipText = StringTable.StringTable.GetString(40320)
        Me.SpeedBtnWatch1.Visible = False
        Me.SpeedBtnWatch2.ExtraText = ""
        Me.SpeedBtnWatch2.Image = My.Resources.watchlist_2_16x16
        Me.SpeedBtnWatch2.ToolTipText = StringTable.StringTable.GetString(40338)
        Me.SpeedBtnWatch2.Visible = False
        Me.SpeedBtnWatch3.ExtraText = ""
        Me.SpeedBtnWatch3.Image = My.Resources.watchlist_3_16x16
        Me.SpeedBtnWatch3.ToolTipText = StringTable.StringTable.GetString(40356)
        Me.SpeedBtnWatch3.Visible = False
        Me.SpeedBtnRam.BeginGroup = True
        Me.SpeedBtnRam.ExtraText = ""
        Me.SpeedBtnRam.Image = My.Resources.ram_16x16
        Me.SpeedBtnRam.ToolTipText = StringTable.StringTable.GetString(40374)
        Me.SpeedBtnRam.Visible = False
        Me.SpeedBtnXRam.ExtraText = ""
        Me.SpeedBtnXRam.Image = My.Resources.xram_16x16
        Me.SpeedBtnXRam.ToolTipText = StringTable.StringTable.GetString(40398)
        Me.SpeedBtnXRam.Visible = False
        Me.ToolBarDebug.DockLine = 2
        Me.ToolBarDebug.Guid = New System.Guid(StringTable.StringTable.GetString(40442))
        Me.ToolBarDebug.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.SpeedLblPC, Me.SpeedLblMC, Me.OverallTimeLabel, Me.BuildAllToolbarButton, Me.SpeedBtnDebugStart, Me.SpeedBtnDebugPause, Me.SpeedBtnDebugStop, Me.SpeedBtnDebugStep, Me.SetNextStatementToolbarButton})
        Me.ToolBarDebug.Location = New System.Drawing.Point(2, 49)
        Me.ToolBarDebug.Name = StringTable.StringTable.GetString(40518)
        Me.ToolBarDebug.Size = New System.Drawing.Size(477, 26)
        Me.ToolBarDebug.TabIndex = 3
        Me.ToolBarDebug.Text = StringTable.StringTable.GetString(40546)
        Me.SpeedLblPC.Font = New System.Drawing.Font(StringTable.StringTable.GetString(40560), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeedLblPC.Text = StringTable.StringTable.GetString(40586)
        Me.SpeedLblMC.BeginGroup = True
        Me.SpeedLblMC.Font = New System.Drawing.Font(StringTable.StringTable.GetString(40606), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeedLblMC.Text = StringTable.StringTable.GetString(40632)
        Me.OverallTimeLabel.BeginGroup = True
        Me.OverallTimeLabel.Font = New System.Drawing.Font(StringTable.StringTable.GetString(40660), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OverallTimeLabel.Text = StringTable.StringTable.GetString(40686)
        Me.BuildAllToolbarButton.BeginGroup = True
        Me.BuildAllToolbarButton.Enabled = False
        Me.BuildAllToolbarButton.ExtraText = ""
        Me.BuildAllToolbarButton.Image = My.Resources.Build
        Me.BuildAllToolbarButton.TooltipStringID = 732
        Me.BuildAllToolbarButton.ToolTipText = StringTable.StringTable.GetString(40726)
        Me.SpeedBtnDebugStart.BeginGroup = True
        Me.SpeedBtnDebugStart.Enabled = False
        Me.SpeedBtnDebugStart.ExtraText = ""
        Me.SpeedBtnDebugStart.Image = My.Resources.start_green_16x16_32
        Me.SpeedBtnDebugStart.ToolTipText = StringTable.StringTable.GetString(40774)
        Me.SpeedBtnDebugPause.Enabled = False
        Me.SpeedBtnDebugPause.ExtraText = ""
        Me.SpeedBtnDebugPause.Image = My.Resources.pause_blue_16x16
        Me.SpeedBtnDebugPause.ToolTipText = StringTable.StringTable.GetString(40788)
        Me.SpeedBtnDebugStop.Enabled = False
        Me.SpeedBtnDebugStop.ExtraText = ""
        Me.SpeedBtnDebugStop.Image = My.Resources.stop_red_16x16
        Me.SpeedBtnDebugStop.ToolTipText = StringTable.StringTable.GetString(40802)
        Me.SpeedBtnDebugStep.Enabled = False
        Me.SpeedBtnDebugStep.ExtraText = ""
        Me.SpeedBtnDebugStep.Image = My.Resources.single_step_16x16
        Me.SpeedBtnDebugStep.ToolTipText = StringTable.StringTable.GetString(40814)
        Me.SetNextStatementToolbarButton.Enabled = False
        Me.SetNextStatementToolbarButton.ExtraText = ""
        Me.SetNextStatementToolbarButton.Image = My.Resources.arrow_right_blue_16x16
        Me.SetNextStatementToolbarButton.TooltipStringID = 823
        Me.SetNextStatementToolbarButton.ToolTipText = StringTable.StringTable.GetString(40840)
        Me.ToolBarStopwatch.DockLine = 1
        Me.ToolBarStopwatch.DockOffset = 400
        Me.ToolBarStopwatch.Guid = New System.Guid(StringTable.StringTable.GetString(40890))
        Me.ToolBarStopwatch.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.SpeedLabelStopwatch, Me.SpeedBtnStartStopwatch, Me.SpeedBtnPauseStopwatch, Me.SpeedBtnStopStopwatch, Me.SpeedBtnStopwatchBase})
        Me.ToolBarStopwatch.Location = New System.Drawing.Point(735, 23)
        Me.ToolBarStopwatch.Name = StringTable.StringTable.GetString(40966)
        Me.ToolBarStopwatch.Size = New System.Drawing.Size(230, 26)
        Me.ToolBarStopwatch.TabIndex = 6
        Me.ToolBarStopwatch.Text = StringTable.StringTable.GetString(41002)
        Me.SpeedLabelStopwatch.Enabled = False
        Me.SpeedLabelStopwatch.Text = StringTable.StringTable.GetString(41024)
        Me.SpeedBtnStartStopwatch.BeginGroup = True
        Me.SpeedBtnStartStopwatch.Enabled = False
        Me.SpeedBtnStartStopwatch.ExtraText = ""
        Me.SpeedBtnStartStopwatch.Image = My.Resources.stopwatch_start_16x16
        Me.SpeedBtnStartStopwatch.ToolTipText = StringTable.StringTable.GetString(41062)
        Me.SpeedBtnPauseStopwatch.Checked = True
        Me.SpeedBtnPauseStopwatch.Enabled = False
        Me.SpeedBtnPauseStopwatch.ExtraText = ""
        Me.SpeedBtnPauseStopwatch.Image = My.Resources.stopwatch_pause1_6x16
        Me.SpeedBtnPauseStopwatch.ToolTipText = StringTable.StringTable.GetString(41096)
        Me.SpeedBtnStopStopwatch.Enabled = False
        Me.SpeedBtnStopStopwatch.ExtraText = ""
        Me.SpeedBtnStopStopwatch.Image = My.Resources.stopwatch_stop_16x16
        Me.SpeedBtnStopStopwatch.ToolTipText = StringTable.StringTable.GetString(41130)
        Me.SpeedBtnStopwatchBase.BeginGroup = True
        Me.SpeedBtnStopwatchBase.Checked = True
        Me.SpeedBtnStopwatchBase.Enabled = False
        Me.SpeedBtnStopwatchBase.ExtraText = ""
        Me.SpeedBtnStopwatchBase.Image = My.Resources.stopwatch_unit_16x16
        Me.SpeedBtnStopwatchBase.ToolTipText = StringTable.StringTable.GetString(41162)
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Guid = New System.Guid(StringTable.StringTable.GetString(41216))
        Me.StatusBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.StatusBarProgressbar, Me.StatusMode, Me.SimulatorStatusLabel, Me.StatusLine, Me.StatusColumn, Me.StatusOffset})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 714)
        Me.StatusBar1.Name = StringTable.StringTable.GetString(41292)
        Me.StatusBar1.OwnerForm = Me
        Me.StatusBar1.Renderer = New TD.SandBar.WhidbeyRenderer()
        Me.StatusBar1.Size = New System.Drawing.Size(1046, 18)
        Me.StatusBar1.TabIndex = 4
        Me.StatusBar1.Text = StringTable.StringTable.GetString(41316)
        Me.StatusBarProgressbar.ControlHeight = 16
        Me.StatusBarProgressbar.Visible = False
        Me.StatusMode.ShowBorder = False
        Me.StatusMode.Text = StringTable.StringTable.GetString(41340)
        Me.SimulatorStatusLabel.MinimumSize = 300
        Me.SimulatorStatusLabel.ShowBorder = False
        Me.SimulatorStatusLabel.Text = ""
        Me.StatusLine.ShowBorder = False
        Me.StatusLine.Text = StringTable.StringTable.GetString(41352)
        Me.StatusColumn.ShowBorder = False
        Me.StatusColumn.Text = StringTable.StringTable.GetString(41368)
        Me.StatusOffset.ShowBorder = False
        Me.StatusOffset.Stretch = True
        Me.StatusOffset.Text = StringTable.StringTable.GetString(41388)
        Me.AutoSaveTimer.Interval = 5000
        Me.BxDebugger1.CurrentStackFrame = Nothing
        Me.BxDebugger1.ProgStudio = Nothing
        Me.BxMcs51ChipList1.ProgStudio = Nothing
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1046, 732)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject(StringTable.StringTable.GetString(41404)), System.Drawing.Icon)
        Me.Name = StringTable.StringTable.GetString(41428)
        DockContainerBottom.ResumeLayout(False)
        Me.WindowMemory.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        DockContainerLeft.ResumeLayout(False)
        Me.WindowProjectManager.ResumeLayout(False)
        Me.WindowLabel.ResumeLayout(False)
        Me.WindowAstView.ResumeLayout(False)
        DockContainerRight.ResumeLayout(False)
        Me.topSandBarDock.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    End Class

End Namespace
