Public Class RunCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Start screen, options and unset mode have no job, so Run does nothing there.
        Select Case context.ProgExpressMode
            Case ProgExpressModeEnum.SoftwareOptions, _
                 ProgExpressModeEnum.StartScreen, _
                 ProgExpressModeEnum.NotSpecified
            Case Else
                ' Set before RemoteStart so the flag is already in place when the job begins.
                context.RemoteControl.WaitForProcessFinished = True
                context.RemoteStart()
        End Select
    End Sub
End Class
