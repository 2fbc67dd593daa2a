Imports Bridalio.Hardware
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Localizer
Imports Bridalio.Shared.Logging

Public Class SaveDeviceInfoCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        Dim myPath As String = Me.Argument
        ' Logged before the writability check, so the trace shows the path even when nothing gets
        ' saved.
        BxLog.Trace("Remote: Enter SaveDeviceInfo to File: {0}", myPath)

        If BxFileInfo.IsWriteable(myPath) Then
            BxUsbDeviceManager.Instance().SaveDeviceInfoFile(myPath)
        End If
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
