''' <summary>
''' What a task dialog reports to its BXTaskDialogCallback: the notification code and, depending
''' on it, the button that was clicked, the hyperlink that was followed or the timer's tick count.
''' </summary>
Public Class BXTaskDialogNotificationArgs
    Public Property Notification As Integer
    Public Property ButtonId As Integer
    Public Property Hyperlink As String
    Public Property TimerTickCount As UInteger
End Class
