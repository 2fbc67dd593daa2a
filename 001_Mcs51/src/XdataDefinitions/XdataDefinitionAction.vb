Imports Bridalio
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports ParseActions

Namespace XdataDefinitions
Friend Class XdataDefinitionAction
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

        ' The name, key, position and stored Text all come from Tokens(0).
        Dim nameToken As TerminalToken = CType(item.Tokens(0), TerminalToken)
        Dim filepath As String = nameToken.Location.OriginalFilePath
        Dim lineNumber As Integer = nameToken.Location.OriginalLineNumber
        Dim column As Integer = nameToken.Location.ColumnNr
        Select Case expr.Typ

            ' Only Constant and XDATA values qualify, and any other type gives AsmError002.
            Case ExpressionType.Constant, ExpressionType.XDATA

                ' A duplicate gives a warning and keeps the first definition.
                If _parser.SymbolTable.ContainsKey(key) Then
                    errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError009
                    _parser.ErrorList.Add(filepath, lineNumber, column, errorMessage, BxAssemblerErrorType.Warning)
                Else

                    Dim expr2 As ExpressionValue = New ExpressionValue(ExpressionType.XDATA, (expr.Value And &HFFFF), nameToken.Text, item)
                    ' Für Label-Definitionen merken (Wichtig für anonyme Reservierungen)
                    expr2.OrinalName = originalName
                    ' The symbol is stored as XDATA with the low 16 bits and no overflow message,
                    ' so 0x12345 becomes 0x2345 and -1 becomes 0xFFFF.
                    _parser.SymbolTable.Add(key, expr2)
                End If

            Case Else
                ' Die übergebene Expression ist keine Konstante (Im Sinne der Assemblerregeln)
                errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                _parser.ErrorList.Add(filepath, lineNumber, column, errorMessage)
        End Select
    End Sub

End Class
End Namespace
