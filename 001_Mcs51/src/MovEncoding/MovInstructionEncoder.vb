Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Localizer.StringProvider

Namespace MovEncoding
#Region " mov A,..."
''' <summary>
''' This encodes MOV for the 8051. Each Generate_ method handles one class of destination and
''' returns the instruction bytes. Values that cannot be known yet get 0 in their byte and a
''' recorded fix-up at that byte's offset.
''' </summary>
Friend Class MovInstructionEncoder
  Inherits CodeRules.AssemblerRuleBase

  Private _currentToken As TerminalToken

  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Sub New(owner As CodeGenerator)
    If owner Is Nothing Then
      Throw New ArgumentNullException("owner")
    End If
    Me.SetCodeGenerator(owner)
  End Sub

  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Sub CheckDATAConstant(value As Integer)
    ' Only 0 to 255 is accepted. A negative value such as -1 is reported even though the later And
    ' &HFF would turn it into FF. The report does not stop encoding, and callers still emit the
    ' masked byte.
    If value < 0 OrElse value > 255 Then
      Me.GetCodeGenerator().ErrorList.Add(Me._currentToken.Location.OriginalFilePath, Me._currentToken.Location.OriginalLineNumber, Me._currentToken.Location.ColumnNr, "expression doesn't evaluate to a data constant value")
    End If
  End Sub


  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function Generate_2Operand_Carry(operandToken As NonterminalToken, leftToken As ExpressionValue, rightToken As NonterminalToken, rightOperand As ExpressionValue) As Byte()
    Dim aCodeLine As Integer
    Dim token As TerminalToken = rightToken.GetFirstTerminalToken()
    Dim aIdentifier As String, msg As String

    With Me.GetCodeGenerator()
      aCodeLine = token.Location.OriginalLineNumber
      Select Case rightOperand.Typ
        ' A Constant or BIT source gives A2 bit (mov C,bit).
        Case ExpressionType.Constant, ExpressionType.BIT
          If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .ProgramCounter + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          Return New Byte() {&HA2, CByte(rightOperand.Value And &HFF)}
        Case ExpressionType.UnknownIdentifier 'label is processed later
          aIdentifier = rightOperand.StringLiteral
          If (rightOperand.PostExpression IsNot Nothing) Then
            .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          Else
            .Symbols.AddFixup(.ProgramCounter, rightOperand.StringLiteral, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          End If
          Return New Byte() {&HA2, CByte(rightOperand.Value And &HFF)}
        Case Else
          msg = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(msg, Me._currentToken.Location)
          ' After AsmError002, two zero bytes are still returned, so the statement still emits
          ' code.
          Return New Byte() {0, 0}
      End Select
    End With
  End Function

  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function Generate_2Operand_a(operandToken As NonterminalToken, leftToken As ExpressionValue, rightToken As NonterminalToken, rightOperand As ExpressionValue) As Byte()
    Dim aCodeLine As Integer
    Dim token As TerminalToken = rightToken.GetFirstTerminalToken()
    Dim identifier As String, msg As String

    With Me.GetCodeGenerator()
      aCodeLine = token.Location.OriginalLineNumber
      Select Case rightOperand.Typ
        Case ExpressionType.Accu 'mov @Ri,A
          ' The register offset relies on AtR1 directly following AtR0 in ExpressionType. mov
          ' @R0,A gives F6 and mov @R1,A gives F7.
          Return New Byte() {CByte(&HF6 + (CInt(leftToken.Typ) - CInt(ExpressionType.AtR0)))}
        Case ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
          Me.CheckDATAConstant(rightOperand.Value)
          If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .ProgramCounter + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          ' A6+i is mov @Ri,direct. mov @R1,30h gives A7 30.
          Return New Byte() {CByte(&HA6 + (CInt(leftToken.Typ) - CInt(ExpressionType.AtR0))), CByte(rightOperand.Value And &HFF)}
        Case ExpressionType.ConstantData
          Me.CheckDATAConstant(rightOperand.Value)
          If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .ProgramCounter + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          ' 76+i is mov @Ri,#data. mov @R0,#5 gives 76 05.
          Return New Byte() {CByte(&H76 + (CInt(leftToken.Typ) - CInt(ExpressionType.AtR0))), CByte(rightOperand.Value And &HFF)}
        Case ExpressionType.UnknownIdentifier 'label is processed later
          identifier = rightOperand.StringLiteral
          If (rightOperand.PostExpression Is Nothing) Then
            .Symbols.AddFixup(.ProgramCounter, rightOperand.StringLiteral, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          Else
            .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          End If
          ' The operand byte is emitted as 0. CastToConstData picks 76+i (mov @Ri,#data) over A6+i
          ' (mov @Ri,direct).
          If rightOperand.CastToConstData Then
            Return New Byte() {CByte(&H76 + (CInt(leftToken.Typ) - CInt(ExpressionType.AtR0))), &H0}
          Else
            Return New Byte() {CByte(&HA6 + (CInt(leftToken.Typ) - CInt(ExpressionType.AtR0))), &H0}
          End If
        Case Else
          msg = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(msg, Me._currentToken.Location)
          Return New Byte() {0, 0}
      End Select
    End With
  End Function

  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function Generate_2Operand_Constant(operandToken As NonterminalToken, leftOperand As ExpressionValue, rightToken As NonterminalToken, rightOperand As ExpressionValue) As Byte()
    ' The destination address is range-checked before dispatch, so every right-hand form reports
    ' an out-of-range direct address.
    Me.CheckDATAConstant(leftOperand.Value)
    Dim aCodeLine As Integer, identifier As String, msg As String, value As Integer
    Dim tk As TerminalToken = operandToken.GetFirstTerminalToken()

    With Me.GetCodeGenerator()
      aCodeLine = tk.Location.OriginalLineNumber
      Select Case rightOperand.Typ
        Case ExpressionType.Accu 'mov direct,A
          If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          Return New Byte() {&HF5, CByte(leftOperand.Value And &HFF)}

        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7 'mov direct,Rn
          If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          ' 88+n is mov direct,Rn. For mov 30h,R3 the bytes are 8B 30.
          Return New Byte() {CByte(&H88 + (CInt(rightOperand.Typ) - CInt(ExpressionType.R0))), CByte(leftOperand.Value And &HFF)}

        Case ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
          value = rightOperand.Value
          Me.CheckDATAConstant(value)
          If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 2, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          ' The 85 encoding puts the source address before the destination. For mov 30h,40h the
          ' bytes are 85 40 30. That is why the left operand's fix-up uses +2 and the right
          ' operand's uses +1.
          Return New Byte() {&H85, CByte(rightOperand.Value And &HFF), CByte(leftOperand.Value And &HFF)}

        Case ExpressionType.AtR0, ExpressionType.AtR1 'mov direct,@R0/R1
          If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          Return New Byte() {CByte(&H86 + (CInt(rightOperand.Typ) - CInt(ExpressionType.AtR0))), CByte(leftOperand.Value And &HFF)}

        Case ExpressionType.ConstantData
          Me.CheckDATAConstant(rightOperand.Value)
          If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          If (rightOperand.PostExpression IsNot Nothing) Then _
              .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 2, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
          ' 75 dest data is mov direct,#data, with the immediate value last.
          Return New Byte() {&H75, CByte(leftOperand.Value And &HFF), CByte(rightOperand.Value And &HFF)}

        Case ExpressionType.Carry
          ' A carry source needs a bit address as the destination, given as a Constant or BIT. The
          ' result is 92 bit (mov bit,C).
          If (leftOperand.Typ <> ExpressionType.Constant) AndAlso (leftOperand.Typ <> ExpressionType.BIT) Then
            msg = Strings.Assembler.ErrorsWarningsMessages.AsmError002
            .AddError(msg, Me._currentToken.Location)
            Return New Byte() {0, 0}
          Else
            If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            Return New Byte() {&H92, CByte(leftOperand.Value And &HFF)}
          End If
        Case ExpressionType.BIT 'mov   bit,bit
          ' A5 bit bit is emitted only when SupportsMovBitBit is enabled. Otherwise the movbitbit
          ' error is reported.
          If CodeGenerator.SupportsMovBitBit Then
            If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .ProgramCounter + 2, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            Return New Byte() {&HA5, CByte(leftOperand.Value), CByte(rightOperand.Value)}
          Else
            Dim msg_movbitbit As String = Strings.Assembler.ErrorsWarningsMessages.movbitbit
            .AddError(msg_movbitbit, Me._currentToken.Location)
            Return New Byte() {0, 0}
          End If
        Case ExpressionType.UnknownIdentifier 'erkennung nach der phase2
          identifier = rightOperand.StringLiteral
          ' CastToConstData selects the opcode, and the fix-up offset follows it. With 75 dest
          ' #data the unresolved value is byte 2. With 85 src dest it is byte 1. The destination
          ' takes the other slot.
          If rightOperand.CastToConstData Then
            'change the opcode
            If (rightOperand.PostExpression Is Nothing) Then
              .Symbols.AddFixup(.ProgramCounter, rightOperand.StringLiteral, .Segment.CursorPosition() + 2, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            Else
              .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 2, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            End If
            If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            Return New Byte() {&H75, CByte(leftOperand.Value And &HFF), CByte(rightOperand.Value And &HFF)}
          Else
            If (rightOperand.PostExpression Is Nothing) Then
              .Symbols.AddFixup(.ProgramCounter, rightOperand.StringLiteral, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            Else
              .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            End If
            If (leftOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, leftOperand.PostExpression, .Segment.CursorPosition() + 2, BxFixupType.byte_value, aCodeLine, tk.Location.ColumnNr, tk.Location.OriginalFilePath)
            Return New Byte() {&H85, CByte(rightOperand.Value And &HFF), CByte(leftOperand.Value And &HFF)}
          End If
        Case Else
          msg = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(msg, Me._currentToken.Location)
          Return New Byte() {0, 0}
      End Select
    End With
  End Function

  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function Generate_2Operand_a_to_Constant(operandToken As NonterminalToken, leftToken As ExpressionValue, rightToken As NonterminalToken, rightOperand As ExpressionValue) As Byte()
    Dim aCodeLine As Integer
    Dim token As TerminalToken = operandToken.GetFirstTerminalToken()
    Dim value As Integer, dataValue As Integer
    Dim identifier As String, msg As String

    With Me.GetCodeGenerator()
      aCodeLine = token.Location.OriginalLineNumber
      Select Case rightOperand.Typ
        Case ExpressionType.Accu 'mov Rn,A
          ' F8+n is mov Rn,A. R5 gives FD.
          Return New Byte() {CByte(&HF8 + (CInt(leftToken.Typ) - CInt(ExpressionType.R0)))}
        Case ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
          value = rightOperand.Value
          Me.CheckDATAConstant(value)
          If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          ' A8+n is mov Rn,direct.
          Return New Byte() {CByte(&HA8 + (CInt(leftToken.Typ) - CInt(ExpressionType.R0))), CByte(value And &HFF)}
        Case ExpressionType.ConstantData
          dataValue = rightOperand.Value
          Me.CheckDATAConstant(dataValue)
          If (rightOperand.PostExpression IsNot Nothing) Then .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          ' 78+n is mov Rn,#data. mov R7,#1 gives 7F 01.
          Return New Byte() {CByte(&H78 + (CInt(leftToken.Typ) - CInt(ExpressionType.R0))), CByte(dataValue And &HFF)}
        Case ExpressionType.UnknownIdentifier 'label is processed later
          identifier = rightOperand.StringLiteral
          If (rightOperand.PostExpression Is Nothing) Then
            .Symbols.AddFixup(.ProgramCounter, rightOperand.StringLiteral, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          Else
            .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
          End If
          ' The operand byte is 0. CastToConstData picks 78+n (mov Rn,#data) over A8+n (mov
          ' Rn,direct).
          If rightOperand.CastToConstData Then
            Return New Byte() {CByte(&H78 + (CInt(leftToken.Typ) - CInt(ExpressionType.R0))), &H0}
          Else
            Return New Byte() {CByte(&HA8 + (CInt(leftToken.Typ) - CInt(ExpressionType.R0))), &H0}
          End If
        Case Else
          msg = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(msg, Me._currentToken.Location)
          Return New Byte() {0, 0}
      End Select
    End With
  End Function


  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function Generate_ConstantData_a_to_Constant(operandToken As NonterminalToken, rightToken As Token, rightOperand As ExpressionValue) As Byte()
    Dim lineNumber, columnNumber As Integer
    Dim filePath As String
    Dim token As TerminalToken
    Dim identifier As String, msg As String

    With Me.GetCodeGenerator()
      token = rightToken.GetFirstTerminalToken()
      lineNumber = token.Location.OriginalLineNumber
      columnNumber = token.Location.ColumnNr
      filePath = rightOperand.Filepath

      Select Case rightOperand.Typ
        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7 'MOV A,Rx
          ' E8+n is mov A,Rn. R2 gives EA.
          Return New Byte() {CByte(&HE8 + (CInt(rightOperand.Typ) - CInt(ExpressionType.R0)))}

        Case ExpressionType.AtR0, ExpressionType.AtR1
          ' E6+i is mov A,@Ri.
          Return New Byte() {CByte(&HE6 + (CInt(rightOperand.Typ) - CInt(ExpressionType.AtR0)))} 'MOV A,@RX

        Case ExpressionType.Constant, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA, ExpressionType.LABEL
          If (rightOperand.PostExpression IsNot Nothing) Then
            .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, lineNumber, columnNumber, token.Location.OriginalFilePath)
          End If
          Dim value As Integer = rightOperand.Value
          Me.CheckDATAConstant(value)
          ' E5 is mov A,direct. The operand is an address, not an immediate value.
          Return New Byte() {&HE5, CByte(value And &HFF)} 'MOV A,constant

        Case ExpressionType.StrLiteral
          Dim message As String = rightOperand.StringLiteral
          ' A Nothing or empty literal is replaced so that Chars(0) cannot throw. The emitted byte
          ' is then the code of ".", which is 2E. Longer literals keep only their first character,
          ' so "AB" emits E5 41.
          If (String.IsNullOrEmpty(message)) Then
            .ErrorList.Add(filePath, lineNumber, columnNumber, "warning: encountered empty string constant", BxAssemblerErrorType.Warning)
            message = ".."
          ElseIf (message.Length > 1) Then
            .ErrorList.Add(filePath, lineNumber, columnNumber, "warning: string too long, only first character used", BxAssemblerErrorType.Warning)
          End If
          Return New Byte() {&HE5, CByte(Asc(message.Chars(0)) And &HFF)} 'MOV A,constant
        Case ExpressionType.ConstantData
          Dim value As Integer = rightOperand.Value
          If (rightOperand.PostExpression IsNot Nothing) Then
            .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, lineNumber, columnNumber, token.Location.OriginalFilePath)
          End If
          Me.CheckDATAConstant(value)
          ' 74 is mov A,#data.
          Return New Byte() {&H74, CByte(value And &HFF)} 'MOV A,#constant
        Case ExpressionType.UnknownIdentifier 'label is processed later
          identifier = rightOperand.StringLiteral
          If (rightOperand.PostExpression Is Nothing) Then
            ' Text is preferred over StringLiteral. If both are missing, no fix-up is recorded and
            ' the 0 placeholder byte stays.
            If ((rightOperand.Text IsNot Nothing) AndAlso (rightOperand.Text.Length > 0)) Then
              .Symbols.AddFixup(.ProgramCounter, rightOperand.Text, .Segment.CursorPosition() + 1, BxFixupType.byte_value, lineNumber, columnNumber, token.Location.OriginalFilePath)
            ElseIf (rightOperand.StringLiteral IsNot Nothing) Then
              .Symbols.AddFixup(.ProgramCounter, rightOperand.StringLiteral, .Segment.CursorPosition() + 1, BxFixupType.byte_value, lineNumber, columnNumber, token.Location.OriginalFilePath)
            End If
          Else
            .Symbols.AddFixup(.ProgramCounter, rightOperand.PostExpression, .Segment.CursorPosition() + 1, BxFixupType.byte_value, lineNumber, columnNumber, token.Location.OriginalFilePath)
          End If
          ' The operand byte is 0. CastToConstData picks 74 (mov A,#data) over E5 (mov A,direct).
          If rightOperand.CastToConstData Then
            Return New Byte() {&H74, &H0}
          Else
            Return New Byte() {&HE5, &H0}
          End If

        Case Else
          msg = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(msg, Me._currentToken.Location)
          Return New Byte() {0, 0}
      End Select
    End With
  End Function


  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function Generate_2Operand_DPTR(operandToken As TerminalToken, expressionToken As Token) As Byte()
    '90 HH LL  mov DPTR,#data16  ; Load DPTR with a 16-bit constant ( &HH the most significant byte,&HLL the least significant byte)
    Dim aCodeLine As Integer
    Dim token As TerminalToken = expressionToken.GetFirstTerminalToken()
    Dim hh As Byte, ll As Byte
    Dim expressionValue As ExpressionValue

    With Me.GetCodeGenerator()
      aCodeLine = token.Location.OriginalLineNumber
      expressionValue = CType(expressionToken.UserObject, ExpressionValue)
      ' An unknown identifier here goes to PendingReferences at the current segment position
      ' without +1. A known value with a PostExpression is handed to Symbols.AddFixup as a word_value at
      ' +1, which is where HH sits.
      If (expressionValue.Typ = ExpressionType.UnknownIdentifier) Then
        'Relocate later
        .PendingReferences.Add(New ForwardRefs.PendingFixup(.Segment.CursorPosition(), expressionValue.StringLiteral, token.Location.ToExactRawPosition()))
      ElseIf (expressionValue.PostExpression IsNot Nothing) Then
        .Symbols.AddFixup(.ProgramCounter, expressionValue.PostExpression,
            .Segment.CursorPosition() + 1, BxFixupType.word_value,
            aCodeLine, token.Location.ColumnNr, token.Location.OriginalFilePath)
      End If
    End With

    ' Bits above 16 are dropped without a message. &H1234 emits 90 12 34, and &H12345 emits 90 23
    ' 45.
    hh = CByte((expressionValue.Value >> 8) And &HFF)
    ll = CByte(expressionValue.Value And &HFF)
    Return New Byte() {&H90, hh, ll}
  End Function

  ''' <summary>
  ''' This encodes one MOV statement. The left operand's type selects the encoder and the right
  ''' operand selects the opcode inside it. The resulting bytes, possibly zero placeholders after an
  ''' error, are passed to EmitNonterminal.
  ''' </summary>
  <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Overrides Sub Receive(nt As NonterminalToken)
    Dim aLeftOperand As Token, aRightOperand As Token
    Dim leftOperand As ExpressionValue, rightOperand As ExpressionValue
    Dim tkc As TerminalToken
    Dim codes() As Byte = Nothing
    Dim aCodeLine As Integer
    Dim aIdentifier As String, tmp As String
    Dim filename As String

    If (nt Is Nothing) Then Throw New ArgumentNullException("nt")
    ' _currentToken must be set before any Generate_ call. CheckDATAConstant and every AsmError002
    ' report read their location from it. Tokens(1) and Tokens(3) are the two operands.
    Me._currentToken = CType(nt.Tokens(0), TerminalToken)
    aLeftOperand = nt.Tokens(1) '<Operand 1>
    aRightOperand = nt.Tokens(3) '<Operand 2>

    leftOperand = CType(aLeftOperand.UserObject, ExpressionValue)
    rightOperand = CType(aRightOperand.UserObject, ExpressionValue)
    ' The loop exists so the left operand can be swapped and dispatched again. A known symbol is
    ' replaced by its table entry. An unknown identifier is replaced by a zero-valued Constant.
    ' Every other branch falls through to the Exit While at the bottom, so each instruction is
    ' encoded once.
    While (True)
      tkc = nt.GetFirstTerminalToken()
      With Me.GetCodeGenerator()
        aCodeLine = tkc.Location.OriginalLineNumber
        filename = tkc.Location.OriginalFilePath

        ' Any left operand that is a bare terminal rather than an expression is encoded as mov
        ' DPTR,#data16.
        If (TypeOf (aLeftOperand) Is TerminalToken) Then
          codes = Me.Generate_2Operand_DPTR(CType(aLeftOperand, TerminalToken), aRightOperand)
        ElseIf (leftOperand.Typ = ExpressionType.Accu) Then
          codes = Me.Generate_ConstantData_a_to_Constant(CType(aLeftOperand, NonterminalToken), aRightOperand, rightOperand)
        ElseIf (((leftOperand.Typ >= ExpressionType.R0) AndAlso (leftOperand.Typ <= ExpressionType.R7))) Then
          codes = Me.Generate_2Operand_a_to_Constant(CType(aLeftOperand, NonterminalToken), leftOperand, CType(aRightOperand, NonterminalToken), rightOperand)
        ElseIf (((leftOperand.Typ >= ExpressionType.aR0) AndAlso (leftOperand.Typ <= ExpressionType.aR7))) OrElse
          (leftOperand.Typ = ExpressionType.Constant) OrElse
          (leftOperand.Typ = ExpressionType.DATA) OrElse
          (leftOperand.Typ = ExpressionType.Bool) OrElse
          (leftOperand.Typ = ExpressionType.BIT) Then
          codes = Me.Generate_2Operand_Constant(CType(aLeftOperand, NonterminalToken), leftOperand, CType(aRightOperand, NonterminalToken), rightOperand)

        ElseIf (leftOperand.Typ = ExpressionType.AtR0) OrElse (leftOperand.Typ = ExpressionType.AtR1) Then
          'MOV @R0/R1,<Operand 2>
          codes = Me.Generate_2Operand_a(CType(aLeftOperand, NonterminalToken), leftOperand, CType(aRightOperand, NonterminalToken), rightOperand)
        ElseIf (leftOperand.Typ = ExpressionType.Carry) Then
          codes = Me.Generate_2Operand_Carry(CType(aLeftOperand, NonterminalToken), leftOperand, CType(aRightOperand, NonterminalToken), rightOperand)

        ElseIf leftOperand.Typ = ExpressionType.UnknownIdentifier Then
          'example:
          'MOV     data,#1030*rad/4+Toth(45)
          aIdentifier = leftOperand.StringLiteral
          ' Text takes priority over StringLiteral, and each is used only when non-empty.
          If ((leftOperand.Text IsNot Nothing) AndAlso (leftOperand.Text.Length > 0)) Then
            aIdentifier = leftOperand.Text
          ElseIf ((leftOperand.StringLiteral IsNot Nothing) AndAlso (leftOperand.StringLiteral.Length > 0)) Then
            aIdentifier = leftOperand.StringLiteral
          End If

          ' Erkennung der Label
          If (aIdentifier IsNot Nothing) AndAlso (.ParserResult.Symboltable.ContainsKey(aIdentifier)) Then
            ' This Symbol is a Label
            Dim lp As ExpressionValue
            '  Label ersetzen
            lp = TryCast(.ParserResult.Symboltable.Item(aIdentifier), ExpressionValue)
            ' Only a table entry that is an ExpressionValue can replace the operand. Anything else
            ' leaves the loop without encoding.
            If (lp Is Nothing) Then
              Exit While
            End If
            leftOperand = lp
            Continue While
          Else
            'Unknown identifier
            If (leftOperand.CastToConstData = True) Then
              .ErrorList.Add(filename, aCodeLine, tkc.Location.ColumnNr, "expression doesn't evaluate to a data constant value")
              codes = New Byte() {0, 0}
              Exit While
            End If
            If (rightOperand.Typ = ExpressionType.ConstantData) OrElse rightOperand.CastToConstData OrElse
              (rightOperand.Typ = ExpressionType.Accu) OrElse (rightOperand.Typ = ExpressionType.Carry) OrElse (rightOperand.Typ = ExpressionType.BIT) OrElse
              ((rightOperand.Typ >= ExpressionType.R0) AndAlso (rightOperand.Typ <= ExpressionType.R7)) OrElse
              (rightOperand.Typ = ExpressionType.AtR0) OrElse (rightOperand.Typ = ExpressionType.AtR1) Then
              .Symbols.AddFixup(.ProgramCounter, leftOperand.StringLiteral, .Segment.CursorPosition() + 1, BxFixupType.byte_value, aCodeLine, tkc.Location.ColumnNr, tkc.Location.OriginalFilePath)
            Else
              ' The destination offset depends on the form. For mov direct,#data (75 dest data),
              ' mov direct,A (F5), mov direct,Rn (88+n), mov direct,@Ri (86+i), mov bit,C (92) and
              ' mov bit,bit (A5) the destination is byte 1, so the offset is +1. For mov
              ' direct,direct (85 src dest) the source comes first and the destination is byte 2, so
              ' the offset is +2.
              .Symbols.AddFixup(.ProgramCounter, leftOperand.StringLiteral, .Segment.CursorPosition() + 2, BxFixupType.byte_value, aCodeLine, tkc.Location.ColumnNr, tkc.Location.OriginalFilePath)
            End If
            ' The operand stays a Constant with value 0. The next pass then dispatches to
            ' Generate_2Operand_Constant, and CheckDATAConstant accepts it, because the real
            ' address was handed to Symbols.AddFixup above.
            leftOperand = New ExpressionValue(leftOperand, ExpressionType.Constant, 0, leftOperand.Text, leftOperand.Token)
            Continue While
          End If
        Else
          tmp = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(tmp, Me._currentToken.Location)
          codes = New Byte() {0, 0}
        End If
      End With
      Exit While
    End While

    ' schreibe alle Daten in code und in cmd
    Me.EmitNonterminal(nt, codes)
  End Sub

End Class
#End Region
End Namespace
