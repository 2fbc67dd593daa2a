Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.IO

Namespace Bridalio.Shared
    Public Class BxArgumentParser
        ''' <summary>
        ''' Splits on spaces and tabs outside quotes. Example: a"b c" d gives "ab c" and "d". An
        ''' unclosed quote runs to the end of the string.
        ''' </summary>
        Public Shared Function StringToArguments(ByVal value As String) As String()
            Dim parsedArguments As New List(Of String)()
            Dim currentArgument As New StringBuilder()
            Dim inQuotes As Boolean = False
            ' A Nothing value throws here.
            Dim readHelper As New StringReader(value)

            ' valid argument forms:
            ' arg
            ' "arg"
            ' "arg
            ' "arg with spaces"
            ' ""

            ' qume -parameter "arg"
            ' program.exe arg1 arg2 arg3

            ' \" => "

            ' non valid
            ' "argument without new line or EOF
            ' "argument with inner ""

            ' "c:\program files\csc.exe" /noconfig /fullpaths @"obj\debug\csc.rsp"

            ' Loop through the entire string, handling each character
            ' according to our state machine
            While True
                Dim [next] As Integer = readHelper.Read()
                Select Case [next]
                    Case -1
                        ' We're at the end of the string
                        AddArgument(currentArgument, parsedArguments)
                        ' Break out of the while(true) loop, since we're done
                        Exit While

                    ' Quote marks toggle the mode and are never kept, so they may open or close in
                    ' the middle of an argument.
                    Case Asc(""""c)
                        inQuotes = Not inQuotes
                        Exit Select

                    Case Asc("\"c)
                        Dim c As Integer = readHelper.Peek()
                        ' A backslash escapes only a following quote; any other backslash is kept
                        ' as is. A path ending in \" therefore leaves the quote open.
                        If c = Asc(""""c) Then
                            readHelper.Read()
                            currentArgument.Append(""""c)
                            Exit Select
                        End If

                        currentArgument.Append(ChrW([next]))

                    Case Asc(" "c), Asc(ControlChars.Tab)
                        If inQuotes Then
                            currentArgument.Append(ChrW([next]))
                        Else
                            AddArgument(currentArgument, parsedArguments)
                        End If
                        Exit Select

                    Case Else
                        currentArgument.Append(ChrW([next]))
                        Exit Select
                End Select
            End While
            Return parsedArguments.ToArray()
        End Function

        Private Shared Sub AddArgument(ByVal currentArgument As StringBuilder, ByVal parsedArguments As List(Of String))
            ' Empty text is dropped, so "" and repeated spaces give no argument.
            If currentArgument.Length > 0 Then
                parsedArguments.Add(currentArgument.ToString())
                currentArgument.Length = 0
            End If
        End Sub
    End Class
End Namespace
