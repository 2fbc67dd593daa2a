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
    End Enum

    Public Enum ContainerDockLocation
        Left
        Right
        Top
        Bottom
        Fill
    End Enum

    Public Enum ContextMenuContext
        None = 0
        RightClick = 1
        Keyboard = 2
        Other = 4
    End Enum

    Public Enum DockSituation
        Document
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
