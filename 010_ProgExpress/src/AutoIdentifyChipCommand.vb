Public Class AutoIdentifyChipCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As MainForm)
        ' Passes the raw argument through; any parsing of it happens in MainForm.
        context.AutoIdentifyChip(Me.Argument)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
