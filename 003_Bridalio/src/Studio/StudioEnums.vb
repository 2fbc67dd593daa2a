Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The commands of the IDE: one entry for each command that PSCommandFactory builds.
    ''' </summary>
    Public Enum PsCommands
        CloseAllDocuments
        RefreshProjectmanager
        ToggleShowAllProjectFiles
        SaveAll
        SaveAs
        Save
        Build
        Disassemble
        Options
        ActivateSystem
        AddExistingFile
        AddExistingSystem
        ChangeIDETheme
        AtmelFlip
        Cypress
        Silabs
        NewFolder
        NewFile
        Print
        PrintPreview
        NewSystemFile
        OpenSelectedFile
        OpenProjectFolderInExplorer
        StopwatchPause
        StopwatchPlay
        StopwatchStop
        StopwatchToggleBase
        DebuggerRun
        DebuggerBreak
        DebuggerSetStatement
        DebuggerStepInto
        DebuggerStop
        ToggleBreakpoint
        Find
        OpenAstView
        OpenProjectManager
        ExternalTools
        UpdateLineColumnTextOfStatusbar
        UpdateAstView
        LookForUpdates
        OpenProjectWebsite
        OpenHelp
        ShowAboutDialog
        SendEmailToSupport
        UpdateWindowTitle
    End Enum

    ''' <summary>
    ''' Whether the IDE edits (design) or runs the simulator (debug); Starting until the start is
    ''' complete.
    ''' </summary>
    Public Enum ProgStudioMode
        Starting
        DesignMode
        DebugMode
    End Enum

    ''' <summary>The edit actions of the Edit menu, the toolbar and the context menus.</summary>
    Public Enum EditAction
        Undo
        Redo
        Cut
        Copy
        Paste
        Delete
        SelectAll
    End Enum

    ''' <summary>
    ''' The looks of menus, tool bars and dock windows; the number is stored in
    ''' Settings.ProgStudio.Surface.ThemeNumber (0, the default, is the designer's Whidbey look).
    ''' </summary>
    Public Enum IDEThemes
        Whidbey
        ProgStudio
        Office2002
        Office2003
        Office2007
    End Enum

    ''' <summary>The editor a file is opened in; Auto picks it by the file's extension.</summary>
    Public Enum ProgstudioEditor
        Auto
        Source
        Hex
        Richtext
    End Enum

    ''' <summary>The language elements whose font and colour the source editor options set.</summary>
    Public Enum SourceEditorLanguageElement
        AssemblerKeyword
        Comment
        CommentDelimiter
        Directive
        Keyword
        Label
        NormalText
        Operatore
        Url
    End Enum

    ''' <summary>A place the find dialog searches: the current document, system or project.</summary>
    Public Interface IBxProgstudioFindStrategy
        Function Find(ByVal options As Bridalio.Shared.BxFindReplaceOptions) As Bridalio.Shared.BxFindReplaceResult
    End Interface

End Namespace
