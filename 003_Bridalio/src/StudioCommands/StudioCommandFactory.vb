Imports StudioCommands
Imports SaveAllCommands
Imports PromptSaveCommands
Imports NoOpCommands

Namespace BeforeBuildActions
Friend NotInheritable Class BeforeBuildActionFactory
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 0 gives save-all, 1 gives prompt-save, and 2 or any other value gives a no-op. Each call
    ''' returns a new instance.
    ''' </summary>
    Public Shared Function Create(ByVal x As Integer) As IStudioCommand
        Select Case x
            Case 0
                Return New SaveAllCommand2
            Case 1
                Return New PromptSaveCommand
            Case 2
                Return New NoOpCommand
            Case Else
                Return New NoOpCommand
        End Select
    End Function
End Class


End Namespace
