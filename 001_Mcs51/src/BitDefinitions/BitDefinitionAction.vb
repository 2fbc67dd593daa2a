Imports Bridalio
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports ParseActions

Namespace BitDefinitions
Friend Class BitDefinitionAction
    Inherits ParseAction


    Private _parser As BxMCS51Parser


    Sub New(ByVal parser1 As BxMCS51Parser)
        Me._parser = parser1
    End Sub
    Public Overrides Sub Execute(ByVal item1 As Parser.NonterminalToken)
        Dim errorMessage As String
        ' Tokens(0) holds the name and Tokens(2) the value. The upper-cased key makes symbol names
        ' case-insensitive, so p1_0 and P1_0 collide.
        Dim originalName As String = CStr(item1.Tokens(0).UserObject)
        Dim key1 As String = originalName.ToUpper
        Dim expr As ExpressionValue = CType(item1.Tokens(2).UserObject, ExpressionValue)

        Dim nameToken As TerminalToken = CType(item1.Tokens(0), TerminalToken)

        Select Case expr.Typ

            Case ExpressionType.BIT, _
                ExpressionType.Constant

                ' A duplicate is only a warning, and the first definition stays in the table.
                If _parser.SymbolTable.ContainsKey(key1) Then

                    Dim lineNr As Integer = CType(item1.Tokens(0), TerminalToken).Location.LineNr
                    ' The reported line is the original source line, which matches the reported
                    ' file.
                    lineNr = (nameToken).Location.OriginalLineNumber

                    errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError009
                    _parser.ErrorList.Add(nameToken.Location.OriginalFilePath, lineNr, CType(item1.Tokens(0), TerminalToken).Location.ColumnNr, errorMessage, BxAssemblerErrorType.Warning)
                    Exit Sub

                Else
                    ' Kopie anlegen wegen Location des Tokens
                    Dim expr2 As ExpressionValue = New ExpressionValue(ExpressionType.BIT, (expr.Value And &HFF), nameToken.Text, item1)
                    ' Für Label-Definitionen merken (Wichtig für anonyme Reservierungen)
                    expr2.OrinalName = originalName
                    ' The stored copy is always BIT. It holds the low 8 bits with no range check,
                    ' so 0x1A5 becomes 0xA5.
                    _parser.SymbolTable.Add(key1, expr2)
                End If


            Case Else
                ' Die übergebene Expression ist keine Konstante (Im Sinne der Assemblerregeln)
                errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                _parser.ErrorList.Add(nameToken.Location.OriginalFilePath, nameToken.Location.OriginalLineNumber, nameToken.Location.ColumnNr, errorMessage, BxAssemblerErrorType.SyntaxError)


        End Select
    End Sub

End Class
End Namespace
