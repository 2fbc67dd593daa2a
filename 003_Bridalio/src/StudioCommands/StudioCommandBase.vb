Imports Bridalio.Progstudio

Namespace StudioCommands
    ''' <summary>
    ''' A step the IDE runs on itself (save all, ask to save, nothing); True lets the caller carry
    ''' on.
    ''' </summary>
    Friend Interface IStudioCommand
        Function Execute(ByVal args As BxProgStudio) As Boolean
    End Interface
End Namespace

Namespace StudioCommands
    Partial Friend MustInherit Class StudioCommandBase

        ''' <summary>The work of the command; Execute calls it after opening the output window.</summary>
        Protected MustOverride Function Run(ByVal args As BxProgStudio) As Boolean

    End Class
End Namespace
