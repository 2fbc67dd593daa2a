Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Helper class for stripping assembler lines
''' </summary>
''' <remarks></remarks>
Public Class StripAssembler

    ''' <summary>
    ''' Strip assembler line from comments etc
    ''' </summary>
    ''' <param name="aSourceLine">Line to be stripped</param>
    ''' <returns>Stripped line</returns>
    ''' <remarks></remarks>
    Public Shared Function StripComments(ByVal aSourceLine As String) As String
        ' Strip comments

        Dim ret As String = ""
        ' An empty line returns at once. A Nothing line throws when Length is read.
        If (aSourceLine.Length = 0) Then
            Return ret
        End If

        Dim idx As Integer = 0
        Dim done As Boolean = False
        Dim commentStarted As Boolean = False
        Dim stringStarted As Boolean = False
        Dim thirdChar As Boolean = False
        Dim fourthChar As Boolean = False
        Dim firstBackslash As Boolean = False

        ' Scans character by character and stops at the first ';' found outside a string literal.
        While ((Not done AndAlso (idx < aSourceLine.Length)))
            Dim c As Char = aSourceLine.Chars(idx)
            Select Case c
                Case ";"c
                    ' A ';' directly after the opening quote is part of the string.
                    If fourthChar Then
                    Else
                        ' A quote directly before ';' closes the string, so this ';' starts a
                        ' comment.
                        If thirdChar Then
                            stringStarted = False
                            thirdChar = False
                        End If
                    End If
                    If Not stringStarted Then
                        commentStarted = True
                        done = True
                    End If
                ' A quote starts a string. Inside a string, the flags track runs of quotes, and a
                ' quote followed by an ordinary character or ';' ends the string.
                Case """"c
                    If Not stringStarted Then
                        fourthChar = True
                        stringStarted = True
                        thirdChar = True
                        firstBackslash = False
                    Else
                        If fourthChar Then
                            fourthChar = False
                        Else
                            If thirdChar Then
                                firstBackslash = True
                                thirdChar = False
                            Else
                                If firstBackslash Then
                                    thirdChar = True
                                    firstBackslash = False
                                Else
                                    thirdChar = True
                                End If
                            End If
                        End If
                    End If
                Case Else
                    If Not commentStarted AndAlso firstBackslash AndAlso stringStarted Then
                        stringStarted = False
                    ElseIf Not fourthChar Then
                        If thirdChar Then
                            stringStarted = False
                        End If
                    End If
                    fourthChar = False
                    thirdChar = False
                    firstBackslash = False
            End Select
            idx += 1
        End While
        If Not done Then
            ret = aSourceLine
        Else
            ' After stopping at ';', idx is one past it, so idx - 1 cuts just before the ';'. For
            ' example, with ';' at index 9 the result is the first 9 characters.
            ret = aSourceLine.Substring(0, (idx - 1))
        End If
        Return ret
    End Function
End Class
End Namespace
