Option Compare Text

Imports Bridalio.Shared
Imports System.Text.RegularExpressions

''' <summary>
''' One line of a remote-control script: a command word plus space-separated parameters. Quoted
''' parameters may contain spaces.
''' </summary>
Public Class BxRemoteCommand
    Public Command As String
    Public Parameter() As String

    Private Shared Function ReplaceSpacesInArgument(m As Match) As String
        ' Spaces inside quotes become ⁂ so Split keeps the argument whole, and the quotes are
        ' removed. A literal ⁂ in the input also ends up as a space.
        Return m.Value.Replace(" ", "⁂").Trim(""""c)
    End Function

    Public Sub New(commandString As String)
        Dim firstSpace As Integer
        Dim currentCommand As String
        Dim parameterString As String

        ' Only handle line when its not empty and doesn't start with ;
        If commandString.IndexOf(";", StringComparison.Ordinal) > -1 Then
            ' A line starting with ';' leaves Command and Parameter as Nothing, which CheckValid
            ' accepts. Otherwise text from the first ';' onward is dropped, even a ';' inside
            ' quotes.
            If commandString.StartsWith(";") Then Exit Sub
            commandString = commandString.Substring(0, commandString.IndexOf(";", StringComparison.Ordinal))
        End If

        ' Anim Schluß ein Leerzeichen anhängen, um Suchen zu erleichtern 
        commandString = commandString.Trim & " "

        ' Das erste Leerzeichen suchen. 
        firstSpace = commandString.IndexOf(" ", StringComparison.Ordinal)
        ' The appended space guarantees firstSpace is found; a blank line yields Command "".
        currentCommand = commandString.Substring(0, firstSpace).Trim

        ' Den Parameterstring extrahieren 
        parameterString = commandString.Substring(currentCommand.Length).Trim

        ' Check for file to open
        If parameterString = "" And currentCommand.Contains("\") Then
            parameterString = currentCommand
            currentCommand = "open"
        End If

        ' With no parameters, Parameter stays Nothing and CountParameter reports 0.
        If Not parameterString = "" Then
            ' Check for spaces in quotes, then replace space with a special character to prevent splitting
            If parameterString.Contains("""") Then
                ' The lazy pattern matches each quoted pair separately; an unpaired quote is left
                ' unchanged.
                parameterString = Regex.Replace(parameterString, """[^""]*?""", AddressOf ReplaceSpacesInArgument)
            End If

            ' Den Parameterstring in die einzelnen Parameter extrahieren. 
            Me.Parameter = parameterString.Split(" "c)

            ' Restores spaces in quoted arguments. Splitting on a single space turns doubled
            ' spaces into empty entries that count as parameters.
            For l As Integer = 0 To Me.Parameter.Length - 1
                Me.Parameter(l) = Me.Parameter(l).Replace("⁂", " ")
            Next
        End If

        ' Den Befehlsstring in das Zielfeld für den Befehl übertragen 
        Me.Command = currentCommand
    End Sub


    ''' <summary>
    ''' Checks only parameter count and format per command. A comment line (Command Nothing) is
    ''' valid, and unknown commands are invalid.
    ''' </summary>
    Public Function CheckValid() As Boolean
        If Command Is Nothing Then
            Return True
        End If

        ' Option Compare Text makes the Select Case and "=" checks case-insensitive, so "On"
        ' passes as "on".
        Select Case Command.ToLower
            Case "open", "edit"
                If CountParameter() <> 1 Then Return False

            Case "run"
                ' The run parameter is optional, but if given it must be numeric.
                If CountParameter() > 1 Then Return False
                If CountParameter() = 1 Then
                    If Not Number.IsNumeric(Parameter(0), False) Then Return False
                End If

            Case "hide"
                If CountParameter() <> 0 Then Return False

            Case "show"
                If CountParameter() <> 0 Then Return False

            Case "exit"
                If CountParameter() <> 0 Then Return False

            Case "clearlog"
                If CountParameter() <> 0 Then Return False

            Case "savelog"
                Select Case CountParameter()
                    Case 0
                    Case 1
                        If Not CALTAVEX.BxPathUtility.IsValidFilePath(Parameter(0)) Then Return False
                    Case Else
                        Return False
                End Select

            Case "savedeviceinfo"
                Select Case CountParameter()
                    Case 0
                    Case 1
                        If Not CALTAVEX.BxPathUtility.IsValidFilePath(Parameter(0)) Then Return False
                    Case Else
                        Return False
                End Select

            Case "savechiplist"
                Select Case CountParameter()
                    ' Needs 2 or 3 parameters; only the third is checked as a path.
                    Case 2
                    Case 3
                        If Not CALTAVEX.BxPathUtility.IsValidFilePath(Parameter(2)) Then Return False
                    Case Else
                        Return False
                End Select

            Case "mode"
                If CountParameter() <> 1 Then Return False
                Select Case Parameter(0).ToLower
                    Case "startscreen", "program", "copy", "read", "production", "hexeditor", "editor"
                    Case "options"
                    Case Else
                        Return False
                End Select

            Case "poll"
                If CountParameter() = 0 Then Return False
                If Not Parameter(0) = "on" And Not Parameter(0) = "off" Then Return False

                If CountParameter() = 2 Then
                    If Number.IsNumeric(Parameter(1), False) = False Then Return False
                End If

            Case "remotefile"
                If CountParameter() <> 1 Then Return False
                ' Returns directly, so the path check decides the result.
                Return CALTAVEX.BxPathUtility.IsValidFilePath(Parameter(0))

            Case "processstep"
                If CountParameter() <> 2 Then Return False

                If Number.IsNumeric(Parameter(0), False) = False Then Return False
                ' The process step number must be within 1 to 9.
                If CInt(Parameter(0)) < 1 Or CInt(Parameter(0)) > 9 Then Return False
                If Not Parameter(1) = "on" And Not Parameter(1) = "off" Then Return False

            Case "autoidentify"
                Select Case CountParameter()
                    Case 0
                    Case 1
                        ' The optional single parameter must be a valid path.
                        Return CALTAVEX.BxPathUtility.IsValidFilePath(Parameter(0))
                    Case Else
                        Return False
                End Select

            Case "selectfile"
                If CountParameter() <> 1 Then Return False
                Return CALTAVEX.BxPathUtility.IsValidFilePath(Parameter(0))

            Case "selectchipvariant"
                If CountParameter() <> 1 Then Return False


            Case "selectprogrammerbyindex"
                If CountParameter() <> 1 Then Return False

            Case "selectprogrammerbyserial"
                If CountParameter() <> 1 Then Return False

            Case "suppresserrordialog"
                If CountParameter() <> 0 Then Return False

            Case "closealldocuments"
                If CountParameter() <> 0 Then Return False

            Case "msgbox"
                If CountParameter() < 1 Then Return False
                ' Any parameters are accepted, as long as there is at least one.
                Return True

            Case "checkprogrammerfirmwareuptodate"
                If CountParameter() <> 0 Then Return False

            Case "warnings"
                If CountParameter() = 0 Then Return False
                If Not Parameter(0) = "on" And Not Parameter(0) = "off" Then Return False
                If CountParameter() = 2 Then
                    If Not Number.IsNumeric(Parameter(1), False) Then Return False
                End If

            Case "errors"
                If CountParameter() = 0 Then Return False
                If Not Parameter(0) = "on" And Not Parameter(0) = "off" Then Return False
                If CountParameter() = 2 Then
                    If Not Number.IsNumeric(Parameter(1), False) Then Return False
                End If

            ' A blank or whitespace-only line parses to "".
            Case ""
                ' Empty row == OK
            Case Else
                Return False
        End Select

        Return True
    End Function


    Public Function CountParameter() As Integer
        If Parameter Is Nothing Then Return 0
        ' Same as Parameter.Length for this one-dimensional array.
        Return Parameter.GetUpperBound(0) + 1
    End Function
End Class
