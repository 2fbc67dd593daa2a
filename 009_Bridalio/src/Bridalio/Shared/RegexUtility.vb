Imports System.Text.RegularExpressions

Namespace Bridalio.Shared

    Public Class RegexUtility
        ''' <summary>
        ''' Convert a wildcard pattern to a standard regular expression pattern.
        ''' </summary>
        ''' <param name="pattern">The wildcard pattern to convert.</param>
        ''' <returns>A regex pattern that is equivalent to the given pattern.</returns>
        Public Shared Function WildcardPatternToRegexPattern(pattern As String) As String
            ' The result is not anchored. Add ^ and $ for a whole-string match like the Like
            ' operator.
            If pattern Is Nothing Then
                Throw New ArgumentNullException("pattern")
            End If

            ' first take care of the essential regex-escaped meta-characters.
            ' - '*' and '?' are wildcards in the vb.net's 'Like' operator.
            ' - Note that after this regex-escape, '*' has become "\*" and '?' -> "\?" !
            pattern = Regex.Escape(pattern)


            ' Replace wildcards by regex equivalents (vb.net-style):
            ' Replace some common ones:
            pattern = Regex.Replace(pattern, "\\\*", ".*")
            ' Example: "a?[!0-9]#*" is escaped to "a\?\[!0-9]\#\*" and ends as "a.[^0-9]\d.*".
            pattern = Regex.Replace(pattern, "\\\?", ".")

            ' Replace the ones with special meaning:
            ' [charlist] has the same meaning as regex. But note that there is character removed from Regex.Escape
            '           (e.g. "\[" -> "["). Therefore, correct unescaping is necessary.
            pattern = Regex.Replace(pattern, "\\\[!", "[^")
            ' This must run after the "\[!" replacement, or the "!" would stay a literal and the
            ' negation would be lost.
            pattern = Regex.Replace(pattern, "\\\[", "[")
            pattern = Regex.Replace(pattern, "\\\]", "]")
            pattern = Regex.Replace(pattern, "\\#", "\d")

            Return pattern
        End Function
    End Class

End Namespace
