Imports Bridalio
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports ParseActions

Namespace DataDefinitions
Friend Class DataDefinitionAction
    Inherits ParseAction


    Private _parser As BxMCS51Parser


    Sub New(ByVal p As BxMCS51Parser)
        Me._parser = p
    End Sub

    Public Overrides Sub Execute(ByVal item As Parser.NonterminalToken)
        Dim errorMessage As String
        Dim originalName As String = CStr(item.Tokens(0).UserObject)
        Dim key As String = originalName.ToUpper
        Dim expr As ExpressionValue = CType(item.Tokens(2).UserObject, ExpressionValue)

        Dim nameToken As TerminalToken = CType(item.Tokens(0), TerminalToken)
        ' Every message from this directive points at the name token.
        Dim filepath As String = nameToken.Location.OriginalFilePath
        Dim LineNumber As Integer = nameToken.Location.OriginalLineNumber
        Dim column As Integer = nameToken.Location.ColumnNr

        Select Case expr.Typ

            ' Accu is accepted alongside constants, and its Value is used as the address.
            Case ExpressionType.Accu, ExpressionType.Constant, ExpressionType.DATA

                If _parser.SymbolTable.ContainsKey(key) Then
                    ' AsmError009
                    errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError009
                    ' A duplicate gives only a warning, and the earlier definition is kept.
                    _parser.ErrorList.Add(filepath, LineNumber, column, errorMessage, BxAssemblerErrorType.Warning)
                Else

                    ' Überlauf-Prüfung
                    If expr.Value > &HFF OrElse expr.Value < 0 Then
                        ' The overflow is reported, but the symbol is still defined with the low
                        ' byte, so 0x123 becomes 0x23. Negative values are reported the same way and
                        ' masked too, so -1 gives 0xFF.
                        errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError012
                        _parser.ErrorList.Add(filepath, LineNumber, column, errorMessage)
                    End If
                    ' Kopie anlegen wegen Location des Tokens
                    Dim expr2 As ExpressionValue = New ExpressionValue(ExpressionType.DATA, (expr.Value And &HFF), nameToken.Text, item)
                    ' Für Label-Definitionen merken (Wichtig für anonyme Reservierungen)
                    expr2.OrinalName = originalName
                    ' The symbol is stored as DATA whatever type was accepted.
                    _parser.SymbolTable.Add(key, expr2)
                End If


            Case Else
                ' Die übergebene Expression ist keine Konstante (Im Sinne der Assemblerregeln)
                errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                _parser.ErrorList.Add(filepath, LineNumber, column, errorMessage)
        End Select
    End Sub

End Class
End Namespace
