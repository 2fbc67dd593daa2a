Imports Bridalio.Shared

Public Class BxCsPinConnect
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        ' Expected layout is name [ pins ] = state ;, with the state at Token(5) and ";" at
        ' Token(6).
        If CsDs.Token(1) <> "[" Or CsDs.Token(3) <> "]" Or CsDs.Token(4) <> "=" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        End If

        If CsDs.Token(6) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Exit Sub
        End If

        ' A Nothing result means Token(2) is no pin name. It is then tried as a variable, and
        ' failing that it is an unknown identifier.
        Dim pPinNumbers() As Byte = CsDs.GetPinNumbers(CsDs.Token(2))

        If pPinNumbers IsNot Nothing Then
            ' direct assign pins
            For cnt As Integer = 0 To pPinNumbers.GetUpperBound(0)
                If pPinNumbers(cnt) < 1 Or pPinNumbers(cnt) > 48 Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow)
                    Exit Sub
                End If

                If CsDs.CsPinConnects.ContainsKey(CsDs.Token(5)) = False Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinConnectState)
                    Exit Sub
                End If

                Dim pCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.Ctrl, BxCsSpecialCommands.PinCon)
                ' Each listed pin gets its own PinCon command, with the state byte first and then
                ' the pin number.
                pCommand.Insert8BitValue(CsDs.CsPinConnects(CsDs.Token(5)))
                pCommand.InsertPinNumber(pPinNumbers(cnt))
            Next
        ElseIf CsDs.VariableExistsInScope(CsDs.Token(2)) Then
            If CsDs.CsPinConnects.ContainsKey(CsDs.Token(5)) Then
                Dim pCmdMov As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.Movd, BxCsSpecialCommands.None)
                pCmdMov.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                pCmdMov.Insert32BitDataValue(CsDs.CsPinConnects(CsDs.Token(5)))
            ElseIf CsDs.VariableExistsInScope(CsDs.Token(5)) Then
                Dim pCmdMovr As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.Movr, BxCsSpecialCommands.None)
                pCmdMovr.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                pCmdMovr.InsertRegister2(CsDs.GetVariable(CsDs.Token(5)))
            Else
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinConnectState)
                Exit Sub
            End If

            ' Shift before the OR so the pin value lands in the low 8 bits. For example, state 2
            ' and pin 5 give 2 << 8 Or 5 = &H205 in ACC.
            Dim pCmdSl8 As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.Sl, BxCsSpecialCommands.None)
            pCmdSl8.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
            pCmdSl8.Insert8BitValue(8)

            Dim pCmdOrlr As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.Orlr, BxCsSpecialCommands.None)
            pCmdOrlr.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
            pCmdOrlr.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))

            ' PinConV takes no operand. It comes last, after ACC has been built.
            CsDs.GetNewSnippetCommand(BxCsCommands.Ctrl, BxCsSpecialCommands.PinConV)
        Else
            ' An optional row with an unknown identifier emits nothing but still consumes its 6
            ' tokens.
            If CsDs.CodeRowIsOptional = False Then
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
                Exit Sub
            End If
        End If

        CsDs.TokenCompiled = True
        CsDs.TokenConsumed = 6
    End Sub
End Class
