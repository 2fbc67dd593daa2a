Option Strict On
Option Explicit On
Option Infer Off

Public NotInheritable Class BxTokenizerCharCodeHelper
    Public Shared Function IsWhiteSpace(ByVal value As Integer) As Boolean
        ' Space, vertical tab, tab and form feed. Newline (10) is not counted as white space
        ' here.
        Return (value = 32 OrElse value = 11 OrElse value = 9 OrElse value = 12)
    End Function

    Public Shared Function IsCChar(ByVal value As Integer) As Boolean
        ' Any character may appear unescaped inside a character constant except backslash,
        ' newline and the single quote.
        Return Not (value = &H5C OrElse value = 10 OrElse value = &H27)
    End Function

    ''' <summary>
    ''' value is passed ByRef. On success an escape letter is replaced by the code it stands
    ''' for, for example 'n' (110) becomes 10. Quote, double quote, question mark and backslash
    ''' keep their own code.
    ''' </summary>
    Public Shared Function IsSimpleEscapeChar(ByRef value As Integer) As Boolean
        Dim ok As Boolean = (value = &H27 OrElse value = &H22 OrElse value = &H3F OrElse value = &H5C OrElse value = 97 OrElse value = 98 OrElse value = 102 OrElse value = 110 OrElse value = 114 OrElse value = 116 OrElse value = 118)
        If ok Then
            If value = 110 Then
                value = 10
            ElseIf value = 116 Then
                value = 9
            ElseIf value = 118 Then
                value = 11
            ElseIf value = 98 Then
                value = 8
            ElseIf value = 114 Then
                value = 13
            ElseIf value = 97 Then
                value = 7
            ElseIf value = 102 Then
                value = 12
            End If
        End If

        Return ok
    End Function

    Public Shared Function IsOctalDigit(ByVal value As Integer) As Boolean
        Return (value >= 48 AndAlso value <= 55)
    End Function

    Public Shared Function IsHexDigit(ByVal value As Integer) As Boolean
        Return (value >= 48 AndAlso value <= 57) OrElse (value >= 65 AndAlso value <= 70) OrElse (value >= 97 AndAlso value <= 102)
    End Function

    Public Shared Function IsIdentifierHead(ByVal value As Integer) As Boolean
        ' ChrW accepts only -32768 to 65535, so a larger code point throws here.
        Dim c As Char = ChrW(value)
        ' ASCII letters, underscore or any Unicode letter may start an identifier. Digits may
        ' not.
        Return (value >= 65 AndAlso value <= 90) OrElse (value >= 97 AndAlso value <= 122) OrElse value = 95 OrElse Char.IsLetter(c)
    End Function

    Public Shared Function IsDigit(ByVal value As Integer) As Boolean
        Return (value >= 48 AndAlso value <= 57)
    End Function

    Public Shared Function IsppNumbereEpP(ByVal value As Integer) As Boolean
        Select Case value
            Case 69, 101 ' E,e
                Return True
            Case 80, 112 ' P,p
                Return True
        End Select

        Return False
    End Function

    Public Shared Function IsSign(ByVal value As Integer) As Boolean
        Select Case value
            Case 43, 45 ' +,-
                Return True

        End Select

        Return False
    End Function


    ''' <summary>
    ''' Every member is shared, so no instance is ever needed.
    ''' </summary>
    Private Sub New()
    End Sub

End Class
