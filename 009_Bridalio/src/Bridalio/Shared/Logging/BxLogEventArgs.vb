Namespace Bridalio.Shared.Logging

    ''' <summary>
    ''' Holds a level, indent and message, the same values OnLogMessage passes.
    ''' </summary>
    Public Class BxLogEventArgs

#Region "Properties"
        Public Property Level As BxLogLevel

        Public Property Indent As Integer

        Public Property Message As String
#End Region

    End Class

End Namespace
