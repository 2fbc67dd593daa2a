Imports Bridalio.Localizer
Imports Bridalio.Software
Imports Bridalio.Shared
Imports Bridalio.Progstudio
Imports StudioCommands


Namespace StudioCommands
Partial Friend MustInherit Class StudioCommandBase
    Implements IStudioCommand

    ''' <summary>
    ''' Opens the output window when the setting is on, then returns what the subclass's Run
    ''' returns.
    ''' </summary>
    Public Function Execute(ByVal args As BxProgStudio) As Boolean Implements IStudioCommand.Execute
        If Settings.ProgStudio.Assembler.OpenOutputWindow Then
            args.WindowOutput.Open()
        End If
        Return Run(args)
    End Function 'Execute

End Class 'StudioCommandBase
End Namespace


Namespace SaveAllCommands
Friend Class SaveAllCommand2
    Inherits StudioCommandBase

    Protected Overrides Function Run(ByVal args As BxProgStudio) As Boolean
        ' Always reports success, whatever the SaveAll command does.
        args.Commands(PsCommands.SaveAll).Execute()
        Return True
    End Function 'Run

End Class 'SaveAllCommand2
End Namespace


Namespace PromptSaveCommands
Friend Class PromptSaveCommand
    Inherits StudioCommandBase
    Protected Overrides Function Run(ByVal args As BxProgStudio) As Boolean

        ' Only modified editors ask. Cancel returns False at once, so later editors are not asked,
        ' and files already saved stay saved.
        For Each currentEditor As IEditor In args.EditorInfo.Editors
            If currentEditor.IsModified = True Then
                ' Only Yes saves. Any result other than Cancel moves on to the next editor.
                Select Case MsgBox(String.Format(StringProvider.Strings.Files.SaveModifications, currentEditor.FileName), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore, My.Application.Info.ProductName)
                    Case MsgBoxResult.Yes
                        currentEditor.Save(currentEditor.FileName)
                    Case MsgBoxResult.No
                        'Do Nothing
                    Case MsgBoxResult.Cancel
                        Return False
                End Select
            End If
        Next

        Return True

    End Function 'Run()

End Class 'PromptSaveCommand

End Namespace


Namespace NoOpCommands
Friend Class NoOpCommand
    Inherits StudioCommandBase
    ''' <summary>
    ''' Always True, so callers carry on.
    ''' </summary>
    Protected Overrides Function Run(ByVal args As BxProgStudio) As Boolean


        Return True

    End Function 'Run()

End Class 'NoOpCommand
End Namespace
