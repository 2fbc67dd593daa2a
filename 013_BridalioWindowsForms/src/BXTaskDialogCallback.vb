''' <summary>The callback sent to the task callback</summary>
''' <param name="taskDialog">The task dialog sending the callback.</param>
''' <param name="args">The arguments to the task dialog notification.</param>
''' <param name="callbackData">Callback data as defined by the host application.</param>
Public Delegate Function BXTaskDialogCallback _
              (ByVal taskDialog As BxActiveTaskDialog,
              ByVal args As BXTaskDialogNotificationArgs,
              ByVal callbackData As Object _
              ) As Boolean
