Imports Bridalio.Software
Imports Bridalio.Shared

Namespace Bridalio.Progstudio
''' <summary>
''' Global logging facilitators
''' </summary>
Public Class BxPsLog
#Region "Properties"
    Private Shared _logger As Bridalio.Shared.Util.BxEasyLog
#End Region
#Region "Methods"
    ''' <summary>
    ''' Creates the logger on first use and expands environment variables in the configured folder.
    ''' </summary>
    Private Shared Function GetLoggerInstance() As Bridalio.Shared.Util.BxEasyLog
        If _logger Is Nothing Then
            Dim LogDir As String = System.Environment.ExpandEnvironmentVariables( _
                Settings.ProgStudio.Logging.Folder)
            _logger = Bridalio.Shared.Util.BxEasyLog.GetCurrentLogger( _
                LogDir)
        End If
        Return _logger
    End Function

    Public Shared Function TryWriteDebugLine(ByVal duration As TimeSpan, ByVal format As String, ByVal ParamArray args() As Object) As Boolean
        Dim ret As Boolean = False
        ' Debug lines are written only when debug messages are enabled; otherwise this returns
        ' False.
        If Settings.ProgStudio.Logging.IncludeDebugMessages = True Then
            ret = TryWriteLine(duration, format, args)
        End If

        Return ret
    End Function
    Public Shared Function TryBeginDebugTimeMeasure(ByVal format As String, ByVal ParamArray args() As Object) As BxStopWatch
        Dim ret As BxStopWatch = Nothing
        ' Returns Nothing unless the start line was accepted, so callers must check before
        ' stopping the watch.
        If TryWriteDebugLine(format, args) Then
            ret = New BxStopWatch()
            ret.Start()
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Schreibt eine Zeile in die Log-Datei
    ''' </summary>
    Public Shared Function TryWriteLine(ByVal format As String, ByVal ParamArray args() As Object) As Boolean
        Try
            If Settings.ProgStudio.Logging.Enabled = True Then
                Dim Logger As Bridalio.Shared.Util.BxEasyLog = GetLoggerInstance()
                Return Logger.TryWriteLine(format, args)
            End If
            ' Disabled logging counts as success.
            Return True
        Catch ex As Exception

            ' Any logging failure is swallowed and reported as False.
            Return False
        End Try
    End Function


    Public Shared Function TryWriteLine(ByVal duration As TimeSpan, ByVal format As String, ByVal ParamArray args() As Object) As Boolean
        Try
            If Settings.ProgStudio.Logging.Enabled = True Then
                Dim Logger As Bridalio.Shared.Util.BxEasyLog = GetLoggerInstance()
                Return Logger.TryWriteLine(duration, format, args)
            End If
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    Public Shared Function TryWriteDebugLine(ByVal format As String, ByVal ParamArray args() As Object) As Boolean
        ' A zero duration marks an untimed debug line.
        Return TryWriteDebugLine(TimeSpan.Zero, format, args)
    End Function
#End Region
End Class
End Namespace
