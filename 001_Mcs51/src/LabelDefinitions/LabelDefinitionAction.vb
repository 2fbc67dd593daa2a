Imports Bridalio
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports ParseActions

Namespace LabelDefinitions
Friend Class LabelDefinitionAction
    Inherits ParseAction

    Private _parser As BxMCS51Parser

    Sub New(ByVal p As BxMCS51Parser)
        Me._parser = p
    End Sub
    Public Overrides Sub Execute(ByVal item As Parser.NonterminalToken)

        Dim originalName As String = CStr(item.Tokens(0).UserObject)
        Dim key As String = originalName.ToUpper
        Dim expr As ExpressionValue = CType(item.Tokens(2).UserObject, ExpressionValue)
        Dim errorMessage As String
        Dim nameToken As TerminalToken = CType(item.Tokens(0), TerminalToken)
        Dim filepath As String = nameToken.Location.OriginalFilePath
        If _parser.SymbolTable.ContainsKey(key) Then

            Dim lineNr As Integer = CType(item.Tokens(0), TerminalToken).Location.LineNr
            lineNr = nameToken.Location.OriginalLineNumber
            errorMessage = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError009
            ' A null name would already have thrown at ToUpper, so only an empty key skips the
            ' suffix. A name loop appends " 'LOOP'".
            If Not String.IsNullOrEmpty(key) Then
                errorMessage &= " '" & key & "'"
            End If
            _parser.ErrorList.Add(filepath, lineNr, nameToken.Location.ColumnNr, errorMessage, BxAssemblerErrorType.Warning)
            Exit Sub
        Else
            ' The expression is stored as given: any type, no mask and no OrinalName, unlike the
            ' other definition directives.
            _parser.SymbolTable.Add(key, expr)

        End If
    End Sub

End Class

End Namespace
