Imports Bridalio.Shared.Logging

Namespace Bridalio.Shared.Logging

    ''' <summary>
    ''' Messages reach only the handlers of the shared OnLogMessage event. With no handler attached,
    ''' a call does nothing.
    ''' </summary>
    Public Class BxLog

#Region "Delegates"

        Public Delegate Sub OnLogMessageEventHandler(ByVal level As BxLogLevel, ByVal messageIndent As Integer, ByVal message As String)
#End Region

#Region "Events"

        ''' <summary>
        ''' Handlers run while the lock is held, so messages arrive one at a time. A handler that
        ''' waits on another thread which also logs will deadlock.
        ''' </summary>
        Public Shared Event OnLogMessage As OnLogMessageEventHandler
#End Region

#Region "Fields"
        Private Shared ReadOnly Threadlock As New Object
        ''' <summary>
        ''' The current value is sent with every message and is written without the lock.
        ''' </summary>
        Public Shared Indent As Integer
#End Region

        Public Shared Sub Info(ByVal message As String)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Info, Indent, message)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Braces in the message must be doubled. A mismatched format throws FormatException before
        ''' any handler runs, and the lock is released.
        ''' </summary>
        Public Shared Sub Info(ByVal message As String, ByVal ParamArray args() As Object)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Info, Indent, String.Format(message, args))
            End SyncLock
        End Sub

        Public Shared Sub Warning(ByVal message As String)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Warning, Indent, message)
            End SyncLock
        End Sub

        Public Shared Sub Warning(ByVal message As String, ByVal ParamArray args() As Object)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Warning, Indent, String.Format(message, args))
            End SyncLock
        End Sub

        Public Shared Sub [Error](ByVal message As String)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Error, Indent, message)
            End SyncLock
        End Sub

        Public Shared Sub [Error](ByVal message As String, ByVal ParamArray args() As Object)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Error, Indent, String.Format(message, args))
            End SyncLock
        End Sub

        Public Shared Sub Trace(ByVal message As String)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Trace, Indent, message)
            End SyncLock
        End Sub

        Public Shared Sub Trace(ByVal message As String, ByVal ParamArray args() As Object)
            SyncLock Threadlock
                RaiseEvent OnLogMessage(BxLogLevel.Trace, Indent, String.Format(message, args))
            End SyncLock
        End Sub
    End Class

End Namespace
