Public Class ChipListSavePathCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Stored for SaveChipListCommand, which skips saving if this path isn't writable.
        context.RemoteControl.ChipListSavePath = Me.Argument
    End Sub

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub
End Class
