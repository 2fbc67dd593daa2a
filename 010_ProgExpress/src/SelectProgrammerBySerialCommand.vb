Public Class SelectProgrammerBySerialCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' The serial text is passed on unparsed and unchecked.
        context.SetProgrammerBySerial(Me.Argument)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
