Option Explicit On
Imports Bridalio.Compiler
Imports Bridalio.Software
Imports Bridalio.MCS51
Namespace Bridalio.Progstudio
''' <summary>
''' Builds every command once per owner and serves them by PsCommands id; the table is fixed after
''' construction.
''' </summary>
Public Class PSCommandFactory

    ''' <summary>
    ''' Holds exactly one command per id; Dictionary.Add throws on a duplicate key, so each id may
    ''' appear only once in CreateMappings.
    ''' </summary>
    Private _mappings As Dictionary(Of PsCommands, BxAbstractProgStudioCommand)
    ''' <summary>
    ''' Indexer shortcut for GetCommand, with the same failure on an unmapped id.
    ''' </summary>
    Default Public ReadOnly Property Command(ByVal id As PsCommands) As BxAbstractProgStudioCommand
        Get
            Return GetCommand(id)
        End Get
    End Property

    Private _owner As BxProgStudio
    ''' <summary>
    ''' _owner must be assigned before CreateMappings, because every command is created with it.
    ''' </summary>
    Public Sub New(ByVal owner As BxProgStudio)
        _mappings = New Dictionary(Of PsCommands, BxAbstractProgStudioCommand)
        _owner = owner

        CreateMappings()

    End Sub
#Region " MetadataFactory implementation "

    ''' <summary>
    ''' Throws KeyNotFoundException for an id that CreateMappings never added, so a new PsCommands
    ''' value needs a matching entry here.
    ''' </summary>
    Public Function GetCommand(ByVal key As PsCommands) As BxAbstractProgStudioCommand
        Return _mappings(key)
    End Function

    ''' <summary>
    ''' Entries made with New get a fresh command for this factory; the others come from each
    ''' command type's own GetCommand or GetInstance method.
    ''' </summary>
    Private Sub CreateMappings()
        With _mappings
            .Add(PsCommands.CloseAllDocuments, New CloseAllDocumentsCommand(_owner))
            .Add(PsCommands.RefreshProjectmanager, RefreshProjectManagerCommand.GetCommand(_owner))
            .Add(PsCommands.ToggleShowAllProjectFiles, ToggleShowAllFilesCommand.GetCommand(_owner))
            .Add(PsCommands.SaveAll, New SaveAllCommand(_owner))
            .Add(PsCommands.SaveAs, New SaveAsCommand(_owner))
            .Add(PsCommands.Save, New SaveCommand(_owner))
            .Add(PsCommands.Build, BuildCommand.GetCommand(_owner))
            .Add(PsCommands.Disassemble, New DisassembleCommand(_owner))
            .Add(PsCommands.Options, ProgStudioCommands.OptionsCommand.GetInstance(_owner))
            .Add(PsCommands.ActivateSystem, New ActivateSystemCommand(_owner))
            .Add(PsCommands.AddExistingFile, New AddExistingFileCommand(_owner))
            .Add(PsCommands.AddExistingSystem, New AddExistingSystemCommand(_owner))
            .Add(PsCommands.ChangeIDETheme, New ChangeThemeCommand(_owner))
            .Add(PsCommands.AtmelFlip, New AtmelFlipCommand(_owner))
            .Add(PsCommands.Cypress, CypressBridgeCommand.GetCommand(_owner))
            .Add(PsCommands.Silabs, SilabsBridgeCommand.GetCommand(_owner))
            .Add(PsCommands.NewFolder, New NewFolderCommand(_owner))
            .Add(PsCommands.NewFile, New AddFileCommand(_owner))
            .Add(PsCommands.Print, New PrintCommand(_owner))
            .Add(PsCommands.PrintPreview, New PrintPreviewCommand(_owner))
            .Add(PsCommands.NewSystemFile, New NewSystemCommand(_owner))
            .Add(PsCommands.OpenSelectedFile, New OpenSelectedFileCommand(_owner))
            .Add(PsCommands.OpenProjectFolderInExplorer, New OpenProjectFolderInExplorerCommand(_owner))
            .Add(PsCommands.StopwatchPause, New StopwatchPauseCommand(_owner))
            .Add(PsCommands.StopwatchPlay, New StopwatchPlayCommand(_owner))
            .Add(PsCommands.StopwatchStop, New StopwatchStopCommand(_owner))
            .Add(PsCommands.StopwatchToggleBase, New StopwatchToogleBaseCommand(_owner))
            .Add(PsCommands.DebuggerRun, New RunDebuggerCommand(_owner))
            .Add(PsCommands.DebuggerBreak, New BreakDebuggerCommand(_owner))
            .Add(PsCommands.DebuggerSetStatement, New SetStatementCommand(_owner))
            .Add(PsCommands.DebuggerStepInto, New StepIntoCommand(_owner))
            .Add(PsCommands.DebuggerStop, New StopDebuggerCommand(_owner))
            .Add(PsCommands.ToggleBreakpoint, New ToggleBreakpointCommand(_owner))
            .Add(PsCommands.Find, New FindCommand(_owner))
            .Add(PsCommands.OpenAstView, New OpenAstViewCommand(_owner))
            .Add(PsCommands.OpenProjectManager, New OpenProjectManagerCommand(_owner))
            .Add(PsCommands.ExternalTools, ExternalToolsCommand.GetInstance(_owner))
            .Add(PsCommands.UpdateLineColumnTextOfStatusbar, StatusBarUpdates.StatusBarUpdateCommand.GetInstance(_owner))
            .Add(PsCommands.UpdateAstView, AstViewCommands.AstViewUpdateCommand.GetInstance(_owner))
            .Add(PsCommands.LookForUpdates, UpdateChecks.LookForUpdatesCommand.GetCommand(_owner))
            .Add(PsCommands.OpenProjectWebsite, New ProjectWebsite(_owner))
            .Add(PsCommands.OpenHelp, OpenHelpCommand.GetInstance(_owner))
            .Add(PsCommands.ShowAboutDialog, OpenAboutBoxCommand.GetCommand(_owner))
            .Add(PsCommands.SendEmailToSupport, SendEmailToSupportCommand.GetCommand(_owner))
            .Add(PsCommands.UpdateWindowTitle, WindowTitles.WindowTitleCommand.GetInstance(_owner))
        End With

    End Sub

#End Region

End Class
End Namespace
