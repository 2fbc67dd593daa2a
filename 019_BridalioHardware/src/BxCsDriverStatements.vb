Public Class BxCsPinDriver

#Region "Methods"
    ''' <summary>
    ''' Returns the status byte named by token 5, ORed with the one named by token 7 when token 6 is
    ''' "+". Returns -1 when either name is neither a driver nor a pull state.
    ''' </summary>
    Private Shared Function GetPinStatus(ByVal CsDs As BxCodeSnippetDataset) As Integer
        Dim UsePulls As Boolean
        Dim PinStatus As Byte

        Select Case True
            Case CsDs.CsPinDriver.ContainsKey(CsDs.Token(5))
                PinStatus = CsDs.CsPinDriver(CsDs.Token(5))
            Case CsDs.CsPinPulls.ContainsKey(CsDs.Token(5))
                PinStatus = CsDs.CsPinPulls(CsDs.Token(5))
                UsePulls = True
            Case Else
                Return -1
        End Select

        If CsDs.Token(6) = "+" Then
            Select Case True
                Case CsDs.CsPinDriver.ContainsKey(CsDs.Token(7))
                    PinStatus = PinStatus Or CsDs.CsPinDriver(CsDs.Token(7))
                Case CsDs.CsPinPulls.ContainsKey(CsDs.Token(7))
                    PinStatus = PinStatus Or CsDs.CsPinPulls(CsDs.Token(7))
                    UsePulls = True
                Case Else
                    Return -1
            End Select
        End If
        ' Driver-only values get &H70 added, so driver value 2 becomes &H72. Once any pull state
        ' is involved, the ORed value is returned unchanged.
        If Not UsePulls Then PinStatus += &H40 + &H30

        Return PinStatus
    End Function
    ''' <summary>
    ''' Pins 13 to 36 give 2, and pins 1 to 12 and 37 to 48 give 1. Any other number falls through
    ''' and returns 0.
    ''' </summary>
    Friend Shared Function GetPinDriver(ByVal PinNumber As Integer) As Byte
        Select Case PinNumber
            Case 1 To 12
                Return 1
            Case 13 To 36
                Return 2
            Case 37 To 48
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Expected tokens are: [ pin ] = state, optionally + state, then ";". A literal pin list, a
    ''' pin variable and an optional row are tried in that order.
    ''' </summary>
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        Dim SemicolonIndex As Byte
        Dim PinStatus As Integer
        Dim Command As BxCodesnippetCommand

        If CsDs.Token(1) <> "[" Or
           CsDs.Token(3) <> "]" Or
           CsDs.Token(4) <> "=" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        Else
            ' The pin tag is recorded before the pin numbers are checked, so it stays even when
            ' compilation fails later.
            CsDs.PinDriverStatementsFound.Add(CsDs.Token(2))   'Set PinDriver-Tag
        End If

        Dim PinNumber() As Byte = CsDs.GetPinNumbers(CsDs.Token(2))
        If PinNumber IsNot Nothing Then
            For a = 0 To PinNumber.GetUpperBound(0)
                If PinNumber(a) < 1 Or PinNumber(a) > 48 Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow)
                    Exit Sub
                Else
                    Command = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXDATA)
                    PinStatus = GetPinStatus(CsDs)

                    If PinStatus < 0 Or PinStatus > &HFF Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinDriverState)
                        Exit Sub
                    End If

                    'set BXDATA
                    Command.Insert8BitValue(PinStatus)
                    Command.InsertPinNumber(PinNumber(a))

                    If CsDs.CompilerError Then Exit Sub

                    'Enable Pin (10)
                    If CsDs.Token(6) = "+" Then
                        ' SemicolonIndex is the token index where ";" must appear: 8 for the "a + b"
                        ' form, 6 for a single state.
                        SemicolonIndex = 8
                    Else
                        SemicolonIndex = 6
                    End If

                    Command = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
                    Command.InsertPinNumber(PinNumber(a))

                    'Disable Pin (11)
                    Command = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
                    Command.InsertPinNumber(0)
                End If
            Next
        ElseIf CsDs.VariableExistsInScope(CsDs.Token(2)) Then
            PinStatus = GetPinStatus(CsDs)

            If PinStatus > -1 And PinStatus <= &HFF Then
                'canned PinDrivers
                Command = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.None)
                Command.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                Command.Insert32BitDataValue(GetPinStatus(CsDs))

                If CsDs.Token(6) = "+" Then
                    SemicolonIndex = 8
                Else
                    SemicolonIndex = 6
                End If
            ElseIf CsDs.VariableExistsInScope(CsDs.Token(5)) Then
                'Not canned PinDrivers
                Command = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.None)
                Command.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                Command.InsertRegister2(CsDs.GetVariable(CsDs.Token(5)))
                SemicolonIndex = 6
            Else
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinDriverState)
                Exit Sub
            End If

            ' ACC becomes (status shifted left 8) Or pin, e.g. status &H72 on pin 5 gives &H7205.
            Command = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.None)
            Command.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
            Command.Insert8BitValue(8)

            Command = CsDs.GetNewSnippetCommand(BxCsCommands.ORLR, BxCsSpecialCommands.None)
            Command.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
            Command.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))

            Command = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXDATAV)
            Command = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENAV)
            Command = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
            Command.InsertPinNumber(0)

        ElseIf CsDs.CodeRowIsOptional Then
            'ignore statement
            If CsDs.Token(6) = "+" Then
                SemicolonIndex = 8
            Else
                SemicolonIndex = 6
            End If
        Else
            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
            Exit Sub
        End If

        If CsDs.Token(SemicolonIndex) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Exit Sub
        Else
            CsDs.TokenCompiled = True
            CsDs.TokenConsumed = SemicolonIndex
        End If
    End Sub
#End Region

End Class

Public Class BxCsReturn

#Region "Methods"
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        ' A value after return is compiled into CompilerWorkingRegister. Only functions declared
        ' with a return value accept one.
        If CsDs.Token(1) <> ";" Then
            If CsDs.CsInsideFunction IsNot Nothing AndAlso CsDs.CsInsideFunction.WithReturnValue Then
                CsDs.TokenConsumed = BxCsALU.Compile(CsDs, 0, CsDs.GetVariable("CompilerWorkingRegister"))
                CsDs.TokenCompiled = True
            Else
                CsDs.SetCompilerError(BxCsCompilerErrors.VoidFunctionWithoutReturnValue)
                Exit Sub
            End If
        Else
            CsDs.TokenConsumed = 1
        End If

        'Inside main 
        If CsDs.CsInsideFunction Is Nothing OrElse CsDs.CsInsideFunction.FunctionName = "main" Then
            CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.SNIPEND)
        Else
            CsDs.GetNewSnippetCommand(BxCsCommands.RET, BxCsSpecialCommands.None)
        End If

        CsDs.TokenCompiled = True
    End Sub
#End Region

End Class
