Imports Bridalio.Shared.Logging

Public Class SelectProgrammerByIndexCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Parsed before logging, so non-numeric input throws without leaving a trace entry.
        Dim index As Integer = Integer.Parse(Me.Argument)
        BxLog.Trace("Remote: Enter SelectProgrammerByIndex (index={0})", index)
        context.SetProgrammerByIndex(index)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
