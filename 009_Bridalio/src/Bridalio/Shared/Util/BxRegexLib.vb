Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.Util

    ''' <summary>
    ''' Decides whether a string is shaped like an email address by matching the whole string
    ''' against one pattern.
    ''' </summary>
    Public Class BxRegexLib
        Public Shared Function CheckEmailAddress(email As String) As Boolean
            Dim actExp As String = "^[a-zA-Z](?:[\w\.+-]*[a-zA-Z0-9])?@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
            Return Regex.IsMatch(email, actExp)
        End Function
    End Class

End Namespace
