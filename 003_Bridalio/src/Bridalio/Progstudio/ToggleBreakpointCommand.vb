#Region "Imports Statements"
Imports ActiproSoftware.SyntaxEditor

#End Region

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Toggles a breakpoint on the first line, at or below the caret, that matches a statement
    ''' pattern.
    ''' </summary>
    Public Class ToggleBreakpointCommand
        Inherits BxAbstractProgStudioCommand

#Region "Variables"
#End Region

#Region "Shared Helper functions"
        ''' <summary>
        ''' A label line or an indented statement takes a breakpoint. Text from "; " onward is
        ''' removed before matching. With Singleline, "." also matches newlines. The breakpoint
        ''' covers the statement without the blanks and line break around it.
        ''' </summary>
        Private Shared Function FindBreakpointInLine(ByVal line As DocumentLine) As Breakpoint
            Dim result As Breakpoint = Nothing
            Dim codeText As String = System.Text.RegularExpressions.Regex.Replace(line.Text, "; .*", "", System.Text.RegularExpressions.RegexOptions.Singleline Or System.Text.RegularExpressions.RegexOptions.Compiled)

            Dim options As System.Text.RegularExpressions.RegexOptions = (System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled Or System.Text.RegularExpressions.RegexOptions.Singleline)


            Dim statementRegex As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("\s*\w+:|  \s*jb .*?\n|  \s*cjne .*?\n|  \s*djnz .*?\n|  \s*ret.*?\n|  \s*mov\s+r0+h0+f.*?\n|  \s*mov\s+R0+f.*?\n|  \s*mov\s+R0+f.*?\n|  \s*reti.*?\n|  \s*r0+h0+f.*?\n|  \s*mov\s+r0+h0+e.*?\n|  \s*R0+f.*?\n|  \s*R0+f.*?\n|  \s*mov\s+R0+e.*?\n|\s+\w+.*?\n", options)
            Dim statementMatch As System.Text.RegularExpressions.Match = statementRegex.Match(codeText)

            If statementMatch.Success Then

                result = New Breakpoint()
                ' Stripping keeps the line's prefix, so the match index also holds within the
                ' line.
                Dim statement As String = statementMatch.Value.Trim()
                result.Offset = statementMatch.Index + statementMatch.Value.IndexOf(statement) + (line.StartOffset)
                result.Length = statement.Length
            End If

            Return result
        End Function
#End Region

#Region "Overrides of Execute"
        Public Overloads Overrides Sub Execute()
            Dim editor As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor

            'avoid process on wrong documents
            If editor Is Nothing Then Return


            'Haltepunkt unter cursor suchen in der aktuellen zeile
            Dim lineIndex As Int64 = editor.Line
            Dim lineLength As Int32 = 0
            Dim located As Boolean = False

            Dim foundBreakpoint As Breakpoint = Nothing
            Dim lineOffset As Int32
            ' Empty and non-matching lines are skipped. Reaching the last line ends the command
            ' without toggling.
            While located = False

                If lineIndex < 0 Then Exit Sub
                If lineIndex >= editor.Lines.Count Then Return

                lineOffset = editor.PositionToOffset(New Position(CInt(lineIndex), 0))

                lineLength = editor.Lines(CInt(lineIndex)).Length
                If lineLength <= 0 Then
                    lineIndex += 1
                Else
                    foundBreakpoint = ToggleBreakpointCommand.FindBreakpointInLine(editor.Lines(CInt(lineIndex)))

                    If foundBreakpoint IsNot Nothing Then
                        located = True
                    Else
                        lineLength = 0
                        lineIndex += 1
                    End If
                End If
            End While

            'unter dem curosor suchen ob breakpoint sitzt
            Dim indicator As SpanIndicator = editor.FindNextSpanIndicator(lineOffset - 1, BreakpointIndicator.DefaultName)

            ' The search starts one character before the line so an indicator at its first
            ' character is found. The indicator found may belong to a later line.
            If Not indicator Is Nothing Then
                'Prüfe zeile aus position
                Dim indicatorPosition As Position = editor.OffsetToPosition(indicator.Offset)

                If indicatorPosition.Line = lineIndex Then
                    editor.Indicators.Remove(indicator)

                    ' Cleared so the caret is not moved after a removal.
                    foundBreakpoint = Nothing
                Else
                    editor.Indicators.Add(New BreakpointIndicator(BreakpointIndicator.DefaultName, 3, System.Drawing.Color.White, System.Drawing.Color.DarkRed), foundBreakpoint.Offset, foundBreakpoint.Length)
                End If

            Else
                editor.Indicators.Add(New BreakpointIndicator(BreakpointIndicator.DefaultName, 3, System.Drawing.Color.White, System.Drawing.Color.DarkRed), foundBreakpoint.Offset, foundBreakpoint.Length)
            End If

            If foundBreakpoint IsNot Nothing Then
                ' Only a newly added breakpoint moves the caret, and the selection is collapsed to
                ' its start.
                editor.SyntaxEditor1.SelectedView.Selection.StartOffset = foundBreakpoint.Offset
                editor.SyntaxEditor1.SelectedView.Selection.EndOffset = foundBreakpoint.Offset
            End If

            ' The breakpoint list is rebuilt after every toggle.
            ProgStudio.BreakpointList.ResynchronisizeBreakpoints(ProgStudio)
        End Sub

#End Region

#Region "Constructor"
        ''' <summary>
        ''' Connected to both the toolbar and the context menu button.
        ''' </summary>
        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)

            'Mit Events verbinden
            AddHandler ide.BtnToggleBreakpoint.Activate, AddressOf OnExecute
            AddHandler ide.ContextBtnToogleBreakpoint.Activate, AddressOf OnExecute
        End Sub
#End Region

    End Class
End Namespace
