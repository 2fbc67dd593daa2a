Imports Bridalio.Localizer
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Namespace CodeRules
''' <summary>
''' Base for parse rules that turn a reduced nonterminal into code bytes. SetCodeGenerator must be
''' called before Receive runs.
''' </summary>
Friend MustInherit Class AssemblerRuleBase
    Implements Callbacks.IParseNodeSink

#Region "   Properties"
    Private mCodeGenerator As Bridalio.MCS51.Assembler.CodeGenerator
#End Region

#Region "   Interface: IParseNodeSink"
    Public MustOverride Sub Receive(ByVal aToken As Bridalio.Parser.NonterminalToken) Implements Callbacks.IParseNodeSink.Receive

    Public Function GetCodeGenerator() As Bridalio.MCS51.Assembler.CodeGenerator
        Return Me.mCodeGenerator
    End Function

    Public Sub SetCodeGenerator(ByVal value As Bridalio.MCS51.Assembler.CodeGenerator)
        Me.mCodeGenerator = value
    End Sub
#End Region

#Region "   methods"
    Protected Sub EmitBytes(ByVal aCode() As Byte)
        ' No debug entry is recorded here, and load errors reach the caller.
        Me.GetCodeGenerator().Segment.LoadContent(aCode)
    End Sub

    Protected Sub EmitWithDebugInfo(ByVal aCode() As Byte, ByVal aFilePath As String, ByVal aLineNumber As Integer, ByVal aTokenColumnNumber As Integer, ByVal aLength As Integer)
        Dim currentCodeGenerator As Bridalio.MCS51.Assembler.CodeGenerator = Me.GetCodeGenerator()
        Dim filePath As String = aFilePath
        Dim lineNumber As Integer = aLineNumber
        Dim allowMultipleCodePerLine As Boolean

        ' Static, so the table is built once and shared by all calls and rule instances. A first
        ' opcode byte found in it marks the debug entry as allowing several code entries on one
        ' line.
        Static IsNeedsDebugInfoOpcode As Byte() = New Byte() {&H11, &H31, &H51, &H71, &H91, &HB1, &HD1, &HF1, _
                                                              &H12, &H22, &H32, &H1, &H21, &H41, &H61, &H81, _
                                                              &HA1, &HC1, &HE1, &H2, &H80, &H73, &H60, &H70, _
                                                              &HB5, &HB4, &HB8, &HB9, &HBA, &HBB, &HBC, &HBD, _
                                                              &HBE, &HBF, &HB6, &HB7, &HD8, &HD9, &HDA, &HDB, _
                                                              &HDC, &HDD, &HDE, &HDF, &HD5, &H40, &H50, &H20, _
                                                              &H30, &H10}

        ' Empty code leaves the flag False.
        If (aCode.Length > 0) Then
            allowMultipleCodePerLine = (Array.IndexOf(IsNeedsDebugInfoOpcode, aCode(0)) >= 0)
        End If

        ' The entry is added before loading, so it records the address where the code starts. It
        ' stays even if loading fails.
        currentCodeGenerator.DebugInfo.Add(New Bridalio.MCS51.Assembler.DebugInfoEntry(currentCodeGenerator.Segment.CursorPosition(), _
                                                                                       filePath, _
                                                                                       lineNumber, _
                                                                                       aTokenColumnNumber, _
                                                                                       aLength, _
                                                                                       True, _
                                                                                       allowMultipleCodePerLine, _
                                                                                       False, _
                                                                                       False))

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment
        Try
            currentCodeGenerator.Segment.LoadContent(aCode)
        Catch ex As System.ArgumentOutOfRangeException
            ' The cursor still advances by the code length, so later addresses come out as if the
            ' bytes had been placed.
            Dim message As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
            currentCodeGenerator.ErrorList.Add(filePath, lineNumber, aTokenColumnNumber, message)
            segment = currentCodeGenerator.Segment
            segment.SetCursorPosition(segment.CursorPosition() + aCode.Length)
        Catch ex As CodedErrors.CodedException
            ' The exception's own message is reported, and the code length is skipped in the same
            ' way.
            currentCodeGenerator.ErrorList.Add(filePath, lineNumber, aTokenColumnNumber, ex.Message)
            segment = currentCodeGenerator.Segment
            segment.SetCursorPosition(segment.CursorPosition() + aCode.Length)
        End Try
        currentCodeGenerator = Nothing
    End Sub

    Protected Sub EmitNonterminal(ByVal aToken As Bridalio.Parser.NonterminalToken, ByVal aOpcodes() As Byte)
        Dim firstToken As Bridalio.Parser.TerminalToken

        ' Checked before the Try, so Nothing always throws instead of being reported.
        If (aToken Is Nothing) Then
            Throw New System.ArgumentNullException(My.Strings.Global.tokenNotValid)
        End If

        Try
            ' Load errors on the debug path are caught inside EmitWithDebugInfo. The handlers
            ' below mainly serve EmitBytes.
            If (Me.GetCodeGenerator().EmitDebugInfo) Then
                Dim tokenColumnNumber As Integer
                ' The first child must be a terminal token, or this cast throws an exception that
                ' is not caught here.
                Dim firstT As Bridalio.Parser.TerminalToken = CType(aToken.Tokens(0), Bridalio.Parser.TerminalToken)
                ' Length is the last child's UserObject minus the first column, minus one. For
                ' example, 15 and 5 give 9.
                tokenColumnNumber = CInt((aToken.Tokens(aToken.Tokens.GetUpperBound(0)).UserObject - firstT.Location.ColumnNr) - 1)
                Me.EmitWithDebugInfo(aOpcodes, firstT.Location.OriginalFilePath, firstT.Location.OriginalLineNumber, firstT.Location.OriginalColumnNumber, tokenColumnNumber)
            Else
                Me.EmitBytes(aOpcodes)
            End If
        Catch ex As System.ArgumentOutOfRangeException
            firstToken = CType(aToken.Tokens(0), Bridalio.Parser.TerminalToken)
            ' Unlike EmitWithDebugInfo, these handlers do not advance the cursor.
            Me.GetCodeGenerator().AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning, firstToken.Location)
        Catch ex As CodedErrors.CodedException
            firstToken = CType(aToken.Tokens(0), Bridalio.Parser.TerminalToken)
            ' A coded error is always reported as overwriting memory, whatever its own message
            ' says.
            Me.GetCodeGenerator().AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError, firstToken.Location)
        End Try
    End Sub
#End Region

#Region "   constructor"
    Protected Sub New()

    End Sub
#End Region

End Class
End Namespace
