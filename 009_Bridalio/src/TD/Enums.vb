Namespace TD.SandBar

    Public Enum ToolBarOverflow
        Wrap
        None
    End Enum
End Namespace

Namespace TD.SandDock


    Public Enum WindowOpenMethod
        Tab
        OnScreen
        OnScreenActivate
        OnScreenSelect
        ''' <summary>Open the window and give it the focus.</summary>
        Activate
        ''' <summary>Open a document in the document area only.</summary>
        OnlyDockContainer
        ''' <summary>Open the window as a tabbed document.</summary>
        DockAsTabbedDocument
    End Enum

    Public Enum ContainerDockLocation
        Left
        Right
        Top
        Bottom
        Fill
        ''' <summary>The document area in the middle.</summary>
        Center
    End Enum

    Public Enum ContextMenuContext
        None = 0
        RightClick = 1
        Keyboard = 2
        Other = 4
    End Enum

    Public Enum DockSituation
        Document
        ''' <summary>A window docked at an edge.</summary>
        Docked
        ''' <summary>A window in a floating window.</summary>
        Floating
    End Enum

    ''' <summary>What closing a window does.</summary>
    Public Enum DockControlCloseAction
        ''' <summary>The window is hidden and can be opened again.</summary>
        HideOnly
        ''' <summary>The window is closed and disposed.</summary>
        Dispose
    End Enum

    ''' <summary>How a tab control lays out its tabs.</summary>
    Public Enum TabLayout
        ''' <summary>One line of tabs at their own widths.</summary>
        SingleLineScrollable
        ''' <summary>One line of tabs that share the width.</summary>
        SingleLineFixed
        ''' <summary>As many lines as the tabs need.</summary>
        MultipleLine
    End Enum

End Namespace

Namespace TD.SandDock.Rendering
    Public Enum BorderStyle
        None
        Flat
        Standard
    End Enum


    Public Enum SandDockButtonType
        Close
    End Enum


End Namespace
