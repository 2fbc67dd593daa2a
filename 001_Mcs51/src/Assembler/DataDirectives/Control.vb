Imports Bridalio.Parser
Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler
Imports Callbacks
Imports CodedErrors
Imports ResourceStrings.StringTable

#Region " Control "

Namespace Assembler.DataDirectives

    ''' <summary>
    ''' Collects one byte per value, one per character for strings, and writes them as one block at
    ''' the cursor.
    ''' </summary>
    Friend Class DataBytesAction
        Implements IParseNodeSink


        Private program As CodeGenerator

        ''' <summary>
        ''' A missing generator is rejected here, so program is never Nothing afterwards.
        ''' </summary>
        Sub New(ByVal codeGen As CodeGenerator)
            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14204))
            Else
                Me.program = codeGen
            End If
        End Sub

        Private Sub AddSingleByte(ByVal list As List(Of Byte), ByVal nt As NonterminalToken, ByVal sourceCodeSymbol As TerminalToken)
            Dim exprVal As ExpressionValue
            Dim lineNumber As Integer

            exprVal = DirectCast(nt.Tokens(0).UserObject, ExpressionValue)
            lineNumber = sourceCodeSymbol.Location.OriginalLineNumber
            ' An element without an expression value is reported as a syntax error at column 0 and
            ' adds no byte.
            If nt.Tokens(1).UserObject Is Nothing Then
                Dim ft As TerminalToken = nt.GetFirstTerminalToken()
                Dim fileInfo As LineFileInfo = program.ParserResult.PreOutput.GetFileInfo(ft.Location.LineNr)
                program.ErrorList.Add(fileInfo.FilePath, fileInfo.FileLineNumber, 0, BtLA6NloY6(14234), BxAssemblerErrorType.SyntaxError)
            Else
                AddSingleByte(list, DirectCast(nt.Tokens(1).UserObject, ExpressionValue), sourceCodeSymbol)
            End If
        End Sub

        Private Sub AddMoreBytes(ByVal list As List(Of Byte), ByVal nt As NonterminalToken, ByVal sourceCodeSymbol As TerminalToken)
            Dim ibnt As NonterminalToken

            AddSingleByte(list, DirectCast(nt.Tokens(1).UserObject, ExpressionValue), sourceCodeSymbol)
            ibnt = TryCast(nt.Tokens(2), NonterminalToken)
            ' Id 152 is the list tail: 0 tokens ends it, 2 is a last element, 3 is an element
            ' followed by more, handled by recursion. Any other id adds nothing.
            Select Case ibnt.Symbol.Id
                Case SymbolConstants.Symbol_Dbcont
                    Select Case ibnt.Tokens.Length
                        Case 0
                        Case 2
                            AddSingleByte(list, ibnt, sourceCodeSymbol)
                        Case 3
                            AddMoreBytes(list, ibnt, sourceCodeSymbol)
                    End Select
            End Select
        End Sub

        Private Sub AddSingleByte(ByVal bytelist As List(Of Byte), ByVal e As ExpressionValue, ByVal sourceCodeSymbol As TerminalToken)
            Dim lineNr As Integer
            Dim colNumber As Integer
            Dim errorText As String

            If bytelist Is Nothing Then Throw New ArgumentNullException(BtLA6NloY6(14262))
            If e Is Nothing Then Throw New ArgumentNullException(BtLA6NloY6(14282))
            If sourceCodeSymbol Is Nothing Then Throw New ArgumentNullException(BtLA6NloY6(14290))

            lineNr = e.LineNumber
            colNumber = e.ColumnNumber

            ' With a post expression only Bool, Constant and string values are accepted; any other
            ' type throws instead of adding an error.
            If e.PostExpression IsNot Nothing Then
                ' The offset is the cursor plus the bytes already collected, which is where this
                ' value lands once the block is written at the cursor.
                program.Symbols.AddFixup(program.ProgramCounter, e.PostExpression, program.Segment.CursorPosition() + bytelist.Count, 1, lineNr, colNumber, e.Filepath)
                Select Case e.Typ
                    Case ExpressionType.Bool, ExpressionType.Constant
                        ' Only the low byte is kept: 0x1234 becomes 0x34.
                        bytelist.Add(CByte(e.Value And 255))
                    Case ExpressionType.StrLiteral
                        For a As Integer = 0 To e.StringLiteral.Length - 1
                            ' Asc can exceed 255; only its low byte is stored.
                            bytelist.Add(CByte(Asc(e.StringLiteral(a)) And 255))
                        Next
                    Case Else
                        Throw New ArgumentException()
                End Select
            Else
                If e.Typ = ExpressionType.Constant OrElse e.Typ = ExpressionType.ConstantData Then
                    bytelist.Add(CByte(e.Value And 255))
                ElseIf e.Typ = ExpressionType.StrLiteral Then
                    'Zeichenkettenliteral
                    For a As Integer = 0 To e.StringLiteral.Length - 1
                        bytelist.Add(CByte(Asc(e.StringLiteral(a)) And 255))
                    Next
                ElseIf e.Typ = ExpressionType.DATA Then
                    ' DATA values are still emitted, with a warning.
                    program.ErrorList.Add(sourceCodeSymbol.Location.OriginalFilePath, lineNr, colNumber, BtLA6NloY6(14320), BxAssemblerErrorType.Warning)
                    bytelist.Add(CByte(e.Value And 255))
                ElseIf e.Typ = ExpressionType.UnknownIdentifier Then
                    ' No byte is added, so later values in this directive land one position
                    ' earlier.
                    errorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                    program.AddError(errorText, sourceCodeSymbol.Location)
                ElseIf e.Typ = ExpressionType.CURRENT_ADR Then
                    ' The cursor does not move until the block is loaded, so this stores the
                    ' address of the directive's first byte, not of this element, as two bytes,
                    ' high first.
                    bytelist.Add(CByte(((program.Segment.CursorPosition() >> 8) And 255)))
                    bytelist.Add(CByte((program.Segment.CursorPosition() And 255)))
                Else
                    program.AddError(BtLA6NloY6(14642), sourceCodeSymbol.Location)
                End If
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then Throw New ArgumentNullException(BtLA6NloY6(14682))

            Dim byteList As List(Of Byte) = New List(Of Byte)()

            Dim errortext As String

            'das erste !
            Dim symbol As TerminalToken = CType(e.Tokens(0), TerminalToken)
            ' The first value is handled on its own; Tokens(2) holds the remaining ones.
            Dim firstExpVal As ExpressionValue = CType(e.Tokens(1).UserObject, ExpressionValue)
            AddSingleByte(byteList, firstExpVal, symbol)

            'die folgenden !

            Dim ibnt As NonterminalToken
            ibnt = TryCast(e.Tokens(2), NonterminalToken)
            ' Same tail handling as in AddMoreBytes.
            Select Case ibnt.Symbol.Id
                Case SymbolConstants.Symbol_Dbcont
                    Select Case ibnt.Tokens.Length
                        Case 0
                        Case 2
                            AddSingleByte(byteList, ibnt, symbol)
                        Case 3
                            AddMoreBytes(byteList, ibnt, symbol)
                    End Select
            End Select


            ' If the block does not fit or would overwrite existing content, the error is reported
            ' and the cursor is still moved past the bytes, so labels and data that follow keep
            ' the addresses they would otherwise have had.
            Try
                program.Segment.LoadContent(byteList.ToArray())
            Catch ex As ArgumentOutOfRangeException
                errortext = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                program.AddError(errortext, symbol.Location)
                With program.Segment
                    .SetCursorPosition(.CursorPosition() + byteList.Count)
                End With
            Catch ex As CodedException
                errortext = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                program.AddError(errortext, symbol.Location)
                With program.Segment
                    .SetCursorPosition(.CursorPosition() + byteList.Count)
                End With
            End Try

        End Sub

    End Class

End Namespace

Namespace Assembler.WordDirectives

    ''' <summary>
    ''' Emits each value as a big-endian 16-bit word, writing byte by byte at the cursor.
    ''' </summary>
    Friend Class WordDataAction
        Implements IParseNodeSink

        Private program As CodeGenerator

        Public Sub New(ByVal codeGen As CodeGenerator)
            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14744))
            Else
                Me.program = codeGen
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14774))
            End If

            Dim byteList As List(Of Byte) = New List(Of Byte)()

            Dim a As Integer
            Dim exprVal As ExpressionValue
            Dim errortext As String
            Dim nt As NonterminalToken
            Dim tt As TerminalToken
            Dim lineNumber As Integer

            tt = DirectCast(e.Tokens(0), TerminalToken)
            ' The directive's own line is used for every word in the list.
            lineNumber = tt.Location.OriginalLineNumber

            Do
                exprVal = CType(e.Tokens(1).UserObject, ExpressionValue)
                tt = e.Tokens(1).GetFirstTerminalToken()

                'check for post expression
                If exprVal.PostExpression IsNot Nothing Then
                    ' The offset is the cursor plus the bytes collected so far; the list is
                    ' written from the cursor, so this is where this word's high byte goes.
                    program.Symbols.AddFixup(program.ProgramCounter, exprVal.PostExpression, program.Segment.CursorPosition() + byteList.Count, 2, lineNumber, tt.Location.ColumnNr, tt.Location.OriginalFilePath)
                End If

                Select Case exprVal.Typ
                    Case ExpressionType.Bool, ExpressionType.Constant
                        ' High byte first: 0x1234 is stored as 0x12, 0x34.
                        byteList.Add(CByte((exprVal.Value >> 8) And 255))
                        byteList.Add(CByte(exprVal.Value And 255))
                    Case ExpressionType.StrLiteral
                        'Zeichenkettenliteral
                        For a = 0 To exprVal.StringLiteral.Length - 1
                            ' Each character becomes its own word with a zero high byte.
                            byteList.Add(0)
                            byteList.Add(CByte(Asc(exprVal.StringLiteral(a)) And 255))
                        Next
                    Case ExpressionType.UnknownIdentifier
                        ' Labels are stored under upper-case keys, so this lookup ignores case.
                        Dim idf As String = exprVal.StringLiteral.ToUpper()
                        If program.ParserResult.Symboltable.Contains(idf) Then
                            exprVal = CType(program.ParserResult.Symboltable(idf), ExpressionValue)
                            ' Only labels are accepted here; any other kind of symbol ends the
                            ' directive with an error.
                            If exprVal.Typ = ExpressionType.LABEL Then
                                byteList.Add(CByte((exprVal.Value >> 8) And 255))
                                byteList.Add(CByte(exprVal.Value And 255))
                            Else
                                errortext = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                                program.AddError(errortext, tt.Location)
                                ' Returning drops the whole directive: none of the words collected
                                ' so far are written and the cursor does not move.
                                Return
                            End If
                        Else
                            'add forward reference
                            program.Symbols.AddFixup(program.ProgramCounter, idf, program.Segment.CursorPosition() + byteList.Count, 2, lineNumber, tt.Location.ColumnNr, tt.Location.OriginalFilePath)
                            byteList.Add(0)
                            byteList.Add(0)
                        End If
                    Case Else
                        errortext = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                        program.AddError(errortext, tt.Location)
                        ' Same as above: nothing from this directive is written.
                        Return
                End Select

                nt = CType(e.Tokens(2), NonterminalToken)
                e = nt

                ' Each tail node repeats the separator, value and rest layout; a node with at most
                ' one token ends the list.
                If e.Tokens.Length <= 1 Then
                    Exit Do
                End If
            Loop

            For a = 0 To byteList.Count - 1
                program.Segment.SetByteAt(program.Segment.CursorPosition(), byteList(a))
                ' The mask wraps the cursor from 0xFFFF to 0 instead of leaving the 64 KB address
                ' space.
                program.Segment.SetCursorPosition((program.Segment.CursorPosition() + 1) And &HFFFF)
            Next

        End Sub
    End Class

End Namespace

Namespace Assembler.OriginDirectives

    ''' <summary>
    ''' Advances the cursor by a constant or a string of up to two characters.
    ''' </summary>
    Friend Class OriginAction
        Implements IParseNodeSink

        Private program As CodeGenerator

        Public Sub New(ByVal codeGen As CodeGenerator)
            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14702))
            Else
                Me.program = codeGen
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14732))
            End If

            Dim val As Integer
            Dim exprVal As ExpressionValue = CType(e.Tokens(1).UserObject, ExpressionValue)
            Dim sourceCodeSymbol As TerminalToken = CType(e.Tokens(0), TerminalToken)
            Dim errorText As String

            Select Case exprVal.Typ
                Case ExpressionType.Constant
                    val = exprVal.Value
                Case ExpressionType.StrLiteral
                    If exprVal.StringLiteral.Length > 2 Then
                        errorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                        program.AddError(errorText, sourceCodeSymbol.Location)
                        Return
                    Else
                        For a As Integer = 0 To exprVal.StringLiteral.Length - 1
                            ' At most two characters, packed high byte first: codes 0x12 and 0x34
                            ' give 0x1234; an empty literal gives 0.
                            val = (val << 8) Or (Asc(exprVal.StringLiteral(a)) And 255)
                        Next
                    End If
                ' With an unsupported type val stays 0, so the cursor does not move.
                Case Else
                    errorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                    program.AddError(errorText, sourceCodeSymbol.Location)
            End Select

            With program.Segment
                ' Moves the cursor forward by val, wrapping at 16 bits: 0xFFF0 plus 0x20 gives
                ' 0x0010.
                .SetCursorPosition((.CursorPosition() + val) And &HFFFF)
            End With
        End Sub
    End Class

End Namespace

Namespace Assembler.LabelDirectives

    ''' <summary>
    ''' Defines a label at the current cursor address and records a debug entry for it.
    ''' </summary>
    Friend Class LabelDefinitionAction
        Implements IParseNodeSink

        Private program As CodeGenerator

        Public Sub New(ByVal codeGen As CodeGenerator)
            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14794))
            Else
                Me.program = codeGen
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14824))
            End If

            ' Holds the cursor address, which becomes the label's value and the debug entry's
            ' address.
            Dim lineNumber As Integer = program.Segment.CursorPosition()
            ' A token without a string UserObject defines nothing.
            If TypeOf e.Tokens(0).UserObject Is String Then
                ' The key is upper case so labels are case-insensitive; the spelling as written is
                ' kept in OrinalName.
                Dim label As String = CType(e.Tokens(0).UserObject.ToUpper(), String)
                Dim orginalLabel As String = CType(e.Tokens(0).UserObject, String)

                ' A duplicate keeps the first definition and adds no debug entry.
                If program.ParserResult.Symboltable.ContainsKey(label) Then
                    Dim sourceCodeSymbol As TerminalToken = CType(e.Tokens(0), TerminalToken)
                    Dim errorText As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError004
                    errorText += BtLA6NloY6(14862) + label + BtLA6NloY6(14870)
                    program.AddError(errorText, sourceCodeSymbol.Location)
                Else
                    Dim labelExpr As ExpressionValue = New ExpressionValue(ExpressionType.LABEL, lineNumber, "", e)
                    labelExpr.OrinalName = orginalLabel
                    program.ParserResult.Symboltable.Add(label, labelExpr)

                    Dim debugNt As TerminalToken = CType(e.Tokens(0), TerminalToken)
                    Dim entry As DebugInfoEntry = New DebugInfoEntry(lineNumber, debugNt.Location.OriginalFilePath, debugNt.Location.OriginalLineNumber, debugNt.Location.ColumnNr, debugNt.Text.Length, False, False, False, False)
                    program.DebugInfo.Add(entry)
                End If
            End If

        End Sub
    End Class

End Namespace

Namespace Assembler.AddressDirectives

    ''' <summary>
    ''' Sets the cursor to an absolute address from a constant, DATA value or short string.
    ''' </summary>
    Friend Class AddressOriginAction
        Implements IParseNodeSink

        Private program As CodeGenerator


        Public Sub New(ByVal codeGen As CodeGenerator)
            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14876))
            Else
                Me.program = codeGen
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14906))
            End If

            Dim val As Integer
            Dim exprVal As ExpressionValue = CType(e.Tokens(1).UserObject, ExpressionValue)
            Dim sourceCodeSymbol As TerminalToken = CType(e.Tokens(0), TerminalToken)
            Dim errorText As String

            Select Case exprVal.Typ
                Case ExpressionType.Constant, ExpressionType.DATA
                    val = exprVal.Value
                Case ExpressionType.StrLiteral
                    If exprVal.StringLiteral.Length > 2 Then
                        errorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                        program.AddError(errorText, sourceCodeSymbol.Location)
                        Return
                    Else
                        For a As Integer = 0 To exprVal.StringLiteral.Length - 1
                            val = (val << 8) Or (Asc(exprVal.StringLiteral(a)) And 255)
                        Next
                    End If
                Case Else
                    errorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError010
                    program.AddError(errorText, sourceCodeSymbol.Location)
                    Return
            End Select


            ' The address is absolute and cut to 16 bits: 0x12345 becomes 0x2345.
            program.Segment.SetCursorPosition(val And &HFFFF)

        End Sub
    End Class

End Namespace

Namespace Assembler.DebugDirectives

    Friend Class DebugInfoAction
        Implements IParseNodeSink

        Private program As CodeGenerator

        Public Sub New(ByVal codeGen As CodeGenerator)

            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14918))
            Else
                Me.program = codeGen
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14948))
            End If

            Dim sourceCodeSymbol As TerminalToken = CType(e.Tokens(0), TerminalToken)
            Dim filePath = sourceCodeSymbol.Location.OriginalFilePath
            Dim lineNr = sourceCodeSymbol.Location.OriginalLineNumber
            ' Ties the current cursor address to this source position; no bytes are emitted.
            Dim entry As DebugInfoEntry = New DebugInfoEntry(program.Segment.CursorPosition(), filePath, lineNr, sourceCodeSymbol.Location.ColumnNr, sourceCodeSymbol.Text.Length, False, False, False, False)
            program.DebugInfo.Add(entry)
        End Sub

    End Class

End Namespace

Namespace Assembler.BreakpointDirectives

    Friend Class BreakpointAction
        Implements IParseNodeSink

        Private program As CodeGenerator

        Public Sub New(ByVal codeGen As CodeGenerator)
            If codeGen Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14968))
            Else
                Me.program = codeGen
            End If
        End Sub

        Public Sub Receive(ByVal e As NonterminalToken) Implements IParseNodeSink.Receive
            If e Is Nothing Then
                Throw New ArgumentNullException(BtLA6NloY6(14998))
            End If

            Dim sourceCodeSymbol As TerminalToken = CType(e.Tokens(0), TerminalToken)
            Dim filePath = sourceCodeSymbol.Location.OriginalFilePath
            Dim lineNr = sourceCodeSymbol.Location.OriginalLineNumber
            ' Differs from a plain debug entry only in the third flag and the HardCoded marker.
            Dim entry As DebugInfoEntry = New DebugInfoEntry(program.Segment.CursorPosition(), filePath, lineNr, sourceCodeSymbol.Location.ColumnNr, sourceCodeSymbol.Text.Length, False, False, True, False)
            entry.BreakpointInfo = BreakpointInfo.HardCoded
            program.DebugInfo.Add(entry)
        End Sub
    End Class

End Namespace

#End Region
