Imports Bridalio.Hardware
Imports Bridalio.Windows.Forms

Public Class CheckProgrammerFirmwareUpdateCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        If Not BxUsbDeviceManager.Instance().IsProgrammerFirmwareUpToDate() Then
            BxMsgBox.ShowDialog("Programmer with outdated firmware version detected!")
            ' Emptying the pending command queue stops the rest of the script after the warning.
            context.RemoteControl.Commands.Clear()
        End If
    End Sub
End Class
