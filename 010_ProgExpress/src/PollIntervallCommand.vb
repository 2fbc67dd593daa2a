Public Class PollIntervallCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        Dim myInterval As Integer
        ' Clamped to at least 1 because Timer.Interval rejects zero or negative values.
        myInterval = Math.Max(Integer.Parse(Me.Argument), 1)

        context.RemoteControl.PollTimer.Interval = myInterval
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
