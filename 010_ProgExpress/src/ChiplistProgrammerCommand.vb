Public Class ChipListProgrammerCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Only stores the name; SaveChipListCommand reads it later when exporting the list.
        context.RemoteControl.ChiplistProgrammer = Me.Argument
    End Sub

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub
End Class
