Option Strict On
Option Explicit On

Namespace Bridalio.Shared.Logging

    Public Class BxLogUtil
        Private Const HeaderLength As Integer = 8

        Public Shared Function FormatLogMessage(ByVal level As BxLogLevel, ByVal indent As Integer, ByVal message As String) As String
            ' Pads an empty string to indent*4 columns, so indent 2 puts eight spaces before the
            ' message; the level name is right-aligned in eight columns.
            Return String.Format("{0} - {1," & HeaderLength & "} : {2," & indent * 4 & "} {3}", DateTime.Now.ToString("yyyy.MM.dd HH:mm:ss.fff"), level, "", message)
        End Function
    End Class

End Namespace
