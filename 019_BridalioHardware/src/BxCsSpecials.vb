Imports Bridalio.Shared

Public Class BxCsSpecials
  ''' <summary>
  ''' Compiles one special statement starting at Token(0). On success it sets TokenCompiled and sets
  ''' TokenConsumed to the index of the closing semicolon. On error it sets the compiler error and
  ''' returns with TokenCompiled unset.
  ''' </summary>
  Friend Shared Sub Compile(CsDs As BxCodeSnippetDataset)

    Dim i As Integer, result As Integer
    Dim CsCmd As BxCodesnippetCommand
    Dim PinIndex As Byte
    Select Case CsDs.Token(0)
      Case Keywords.Special.Voltage, Keywords.Special.Calibrate, Keywords.Special.Voltage2
        'Voltage[VCCIO] = xxxx;

        If CsDs.Token(1) <> "[" Or CsDs.Token(3) <> "]" Or CsDs.Token(4) <> "=" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
          Exit Sub
        End If

        ' Voltage and Calibrate share the layout Keyword [ name ] = value ; which puts the semicolon
        ' at token 6. Voltage2 may take an expression and checks its own semicolon below.
        If CsDs.Token(0) <> Keywords.Special.Voltage2 And CsDs.Token(6) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If

        ' PinIndex is both the index into VoltageCalibrationPins and the 8-bit channel value sent
        ' with the CTRL command.
        Select Case CsDs.Token(2)
          Case Keywords.Special.VCC
            PinIndex = 0
          Case Keywords.Special.VCCIO
            PinIndex = 1
          Case Keywords.Special.V1
            PinIndex = 2
          Case Keywords.Special.V2
            PinIndex = 3
          Case Keywords.Special.IMAX
            PinIndex = 4
          Case Keywords.Special.VPP
            PinIndex = 5
          Case Keywords.Special.VHH
            PinIndex = 6
          Case Keywords.Special.LCD
            PinIndex = 7
          Case Else
            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
            Exit Sub
        End Select


        ' Voltage and Calibrate leave the outer Select and reach the shared ending, which consumes
        ' 6 tokens. Voltage2 sets its own count.
        If CsDs.Token(0) = Keywords.Special.Voltage Then
          If Not Number.IsValidNumber(CsDs.Token(5)) Then
            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
            Exit Sub
          End If
          Dim V As Integer = Number.ConvertToNumberFromHexOrDec(CsDs.Token(5))
          ' The limit of 30000 keeps the voltage below 2^18, so it cannot spill into the
          ' calibration bits added above it.
          If V > 30000 Then
            CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
            Exit Sub
          End If
          CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
          CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
          ' The calibration value's low 6 bits go into bits 18 to 23, above the voltage. For
          ' example, V = 5000 with calibration 3 gives 5000 + (3 << 18) = 5000 + 786432 = 791432.
          CsCmd.Insert32BitDataValue(V + ((CsDs.VoltageCalibrationPins(PinIndex) And &H3FI) << 18))
          CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.INTERRUPT_CONST_24_ACC_Bits)
          CsCmd.Insert8BitValue(PinIndex)
        ElseIf CsDs.Token(0) = Keywords.Special.Calibrate Then
          If Number.IsValidNumber(CsDs.Token(5)) Then
            ' The stored calibration is kept in the dataset and read by every later Voltage
            ' statement for the same supply, so Calibrate must come first.
            CsDs.VoltageCalibrationPins(PinIndex) = Number.ConvertToNumberFromHexOrDec(CsDs.Token(5))
          Else
            'must be a pin number
            Dim PinNumbers() As Byte = CsDs.GetPinNumbers(CsDs.Token(5))
            ' GetUpperBound(0) is -1 for an empty array, so this catches both no result and an
            ' empty one.
            If PinNumbers Is Nothing OrElse PinNumbers.GetUpperBound(0) < 0 Then
              If CsDs.CodeRowIsOptional Then
                ' On an optional row with no matching pins nothing is stored. The statement still
                ' counts as compiled and its 6 tokens are consumed.
                CsDs.TokenCompiled = True : CsDs.TokenConsumed = 6
                Exit Sub
              Else
                CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                Exit Sub
              End If
            End If
            CsDs.VoltageCalibrationPins(PinIndex) = PinNumbers(0)
          End If
          ' The stored calibration must fit in 0 to 255, but a later Voltage statement uses only
          ' its low 6 bits.
          If (CsDs.VoltageCalibrationPins(PinIndex) > 255) Then
            CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
            Exit Sub
          End If
        ElseIf CsDs.Token(0) = Keywords.Special.Voltage2 Then
          'Voltage2[VCCIO] = ACC; or Voltage2[VCCIO] = [variable|value];
          result = 0 'used as current token index of insert command
          If (CsDs.Token(6) <> ";") Then
            ' BxCsALU.Compile returns the index of the token that must be the closing semicolon.
            ' The result is left in ACC.
            result = BxCsALU.Compile(CsDs, 4, CsDs.GetVariable(BxCsRegister.ACC.ToString))
            If (CsDs.CompilerError <> BxCsCompilerErrors.NoError) Then Return
            CsDs.GetVariable(BxCsRegister.ACC.ToString)
          Else
            If CsDs.VariableExistsInScope(CsDs.Token(5)) Then
              If CsDs.GetVariable(CsDs.Token(5)).Type = BxCsVariableTypes.Constant Then 'handle sp registers
                CsDs.GetVariable(CsDs.Token(5))
              Else
                'MOVR ACC Reg
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                CsCmd.InsertRegister2(CsDs.GetVariable(CsDs.Token(5)))
                CsDs.GetVariable(BxCsRegister.ACC.ToString)
              End If
            ElseIf Number.IsValidNumber(CsDs.Token(5)) Then
              'MOVD ACC 12345
              CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
              CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
              CsCmd.Insert32BitDataValue(Number.ConvertToNumberFromHexOrDec(CsDs.Token(5)))
              CsDs.GetVariable(BxCsRegister.ACC.ToString)
            Else
              CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
              Exit Sub
            End If
            ' Token 6 is the semicolon of the simple form.
            result = 6
          End If
          ' The CTRL command reads the value from ACC, so the moves above must be emitted before
          ' it.
          CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.INTERRUPT_CONST_24_ACC_Bits)
          CsCmd.Insert8BitValue(PinIndex)
          If (CsDs.Token(result) <> ";") Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Exit Sub
          End If
          CsDs.TokenCompiled = True : CsDs.TokenConsumed = result
          Exit Sub
        End If
      Case Keywords.Special.DriveChip
        'DriveChip;
        If CsDs.Token(1) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.CHIPW)
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = 1
        Exit Sub
      Case Keywords.Special.ReadChip
        'ReadChip;
        If CsDs.Token(1) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.CHIPR)
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = 1
        Exit Sub
      Case Keywords.Special.Store
        'Store xx;
        result = 0
        Dim var As BxCodeVariable
        ' Anything other than a semicolon at token 2 is treated as an expression and compiled into
        ' ACC.
        If CsDs.Token(2) <> ";" Then
          result = BxCsALU.Compile(CsDs, 0, CsDs.GetVariable(BxCsRegister.ACC.ToString))
          If (CsDs.CompilerError <> BxCsCompilerErrors.NoError) Then Return
          var = CsDs.GetVariable(BxCsRegister.ACC.ToString)
        Else
          If CsDs.VariableExistsInScope(CsDs.Token(1)) Then
            ' Constant variables are stored directly, with no MOVR into ACC first.
            If CsDs.GetVariable(CsDs.Token(1)).Type = BxCsVariableTypes.Constant Then 'handle sp registers

              var = CsDs.GetVariable(CsDs.Token(1))
            Else
              'Store Variable;
              'MOVR ACC Reg
              CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
              CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
              CsCmd.InsertRegister2(CsDs.GetVariable(CsDs.Token(1)))
              var = CsDs.GetVariable(BxCsRegister.ACC.ToString)
            End If

          ElseIf Number.IsValidNumber(CsDs.Token(1)) Then
            'MOVD ACC 12345
            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
            CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
            CsCmd.Insert32BitDataValue(Number.ConvertToNumberFromHexOrDec(CsDs.Token(1)))
            var = CsDs.GetVariable(BxCsRegister.ACC.ToString)
          Else
            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
            Exit Sub
          End If
          ' Token 2 is the semicolon of the simple form.
          result = 2
        End If
        CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.STORE, BxCsSpecialCommands.NONE)
        CsCmd.InsertRegister1(var)

        If CsDs.Token(result) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = result
        Exit Sub
      Case Keywords.Special.Load
        'Load variable;
        If CsDs.VariableExistsInScope(CsDs.Token(1)) Then
          ' Constant variables are loaded directly. Any other register is loaded through ACC and
          ' then copied over by MOVR.
          If CsDs.GetVariable(CsDs.Token(1)).Type = BxCsVariableTypes.Constant Then 'handle sp registers
            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.LOAD, BxCsSpecialCommands.NONE)
            CsCmd.InsertRegister1(CsDs.GetVariable(CsDs.Token(1)))

          Else
            'LOAD ACC
            'MOVR Reg ACC
            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.LOAD, BxCsSpecialCommands.NONE)
            CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
            CsCmd.InsertRegister1(CsDs.GetVariable(CsDs.Token(1)))
            CsCmd.InsertRegister2(CsDs.GetVariable(BxCsRegister.ACC.ToString))
          End If
        Else
          ' Load accepts only a name that exists in scope. Numbers and expressions are rejected.
          CsDs.SetCompilerError(BxCsCompilerErrors.StoreAndLoadNeedARegister)
          Exit Sub
        End If

        If CsDs.Token(2) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = 2
        Exit Sub
      Case Keywords.Special.Pin
        'pin[1,2,3] = 1;
        If CsDs.Token(1) <> "[" Or CsDs.Token(3) <> "]" Or CsDs.Token(4) <> "=" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
          Exit Sub
        End If

        If CsDs.Token(6) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        Dim Pins() As Byte = CsDs.GetPinNumbers(CsDs.Token(2))
        ' When no pins are found, an optional row compiles to no commands. Any other row is an
        ' error.
        If Not Pins Is Nothing Then
          For i = 0 To Pins.GetUpperBound(0)
            ' Each pin must be in the range 1 to 48. The check runs per pin, inside the loop that
            ' emits the commands.
            If (Pins(i) < 1) Or (Pins(i) > 48) Then
              CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow)
              Exit Sub
            End If
            Select Case CsDs.Token(5)
              Case "1"
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.SETPIN, BxCsSpecialCommands.NONE)
                CsCmd.Insert8BitValue(1)
              Case "0"
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.SETPIN, BxCsSpecialCommands.NONE)
                CsCmd.Insert8BitValue(0)
              ' Z emits CLRPIN without a level byte. 1 and 0 emit SETPIN with that level.
              Case "Z"
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CLRPIN, BxCsSpecialCommands.NONE)
              Case Else
                CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                Exit Sub
            End Select
            CsCmd.InsertPinNumber(Pins(i))
          Next
        ElseIf Not CsDs.CodeRowIsOptional Then
          CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
          Exit Sub
        End If
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = 6
        Exit Sub
      Case Keywords.Special.BXENA
        'BXENA [1]
        If CsDs.Token(2) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        If BxCsUtilities.GetOperandType(CsDs, CsDs.Token(1)) <> BxCsOperandType.Number Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If
        Dim Pin As Long = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(1))
        ' Keeping the value within 0 to 255 lets CByte convert it without an OverflowException.
        If Pin < 0 Or Pin > 255 Then
          CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
          Exit Sub
        End If
        CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
        CsCmd.InsertPinNumber(CByte(Pin))
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = 2
        Exit Sub
      Case Keywords.Special.BXDATAV
        'BXDATAV;
        If CsDs.Token(1) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If

        CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXDATAV)

        CsDs.TokenCompiled = True : CsDs.TokenConsumed = 1
        Exit Sub
      Case Keywords.Special.IRQ
        'IRQ [1]
        Dim operandCount As Integer = 0 'Anzahl an parametern und tatsächlich benötigte tokens
        Dim DataType(2) As BxCsOperandType
        Dim DataValue(2) As Long
        Dim DataVariable(2) As BxCodeVariable
        ' The number of operands comes from the commas. For example, "IRQ 32 , 5 ;" gives operandCount = 2.
        If CsDs.Token(2) = "," Then
          If CsDs.Token(4) = "," Then
            operandCount = 3
          Else
            operandCount = 2
          End If
        Else
          operandCount = 1
        End If


        ' The operands sit at tokens 1, 3 and 5, so the semicolon is at token operandCount * 2.
        If CsDs.Token(operandCount * 2) <> ";" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
          Exit Sub
        End If

        For i = 0 To operandCount - 1
          DataType(i) = BxCsUtilities.GetOperandType(CsDs, CsDs.Token(1 + i + i))
          Select Case DataType(i)
            Case BxCsOperandType.Number
              DataValue(i) = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(1 + i + i))
              If DataValue(i) > UInteger.MaxValue Then
                CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                Exit Sub
              End If
            Case BxCsOperandType.Variable
              DataVariable(i) = CsDs.GetVariable(CsDs.Token(1 + i + i))
          End Select
        Next


        ' The first operand selects the mode and the second is the 8-bit value sent with CTRL, so
        ' both must be numbers. Only the third may be a variable.
        If (DataType(0) <> BxCsOperandType.Number) Or ((operandCount >= 2) And (DataType(1) <> BxCsOperandType.Number)) Then
          CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
          Exit Sub
        End If

        Select Case DataValue(0)
          Case 32 'keine daten. nur den flankenwechsel auslösen
            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.INTERRUPT_CONST)
            ' DataValue(1) must be within 0 to 255 here, because CByte on a Long throws an
            ' OverflowException for larger values.
            CsCmd.Insert8BitValue(CByte(DataValue(1)))
          Case 34 '12 bit daten
            Select Case DataType(2)
              Case BxCsOperandType.Variable
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                CsCmd.InsertRegister2(DataVariable(2))
              Case BxCsOperandType.Number
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                CsCmd.Insert32BitDataValue(DataValue(2))
            End Select

            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.INTERRUPT_CONST_12_ACC_Bits)
            CsCmd.Insert8BitValue(CByte(DataValue(1)))
          Case 38 '32 bit daten
            Select Case DataType(2)
              Case BxCsOperandType.Variable
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                CsCmd.InsertRegister2(DataVariable(2))
              Case BxCsOperandType.Number
                CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                CsCmd.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                CsCmd.Insert32BitDataValue(DataValue(2))
            End Select

            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.INTERRUPT_CONST_32_ACC_Bits)
            CsCmd.Insert8BitValue(CByte(DataValue(1)))
          Case 63 'wait end snippet .. no data
            CsCmd = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.SNIPEND)
          Case Else
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        End Select


        ' TokenConsumed is the index of the closing semicolon, which is the same position that was
        ' checked above.
        CsDs.TokenCompiled = True : CsDs.TokenConsumed = Math.Max(1, 2 * operandCount)
        Exit Sub
      Case Else
        ' An unrecognised keyword returns without setting TokenCompiled or an error, so the
        ' statement stays uncompiled.
        Return
    End Select

    'token compiled and consumed
    CsDs.TokenCompiled = True : CsDs.TokenConsumed = 6
  End Sub
End Class
