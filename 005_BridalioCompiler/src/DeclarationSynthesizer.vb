Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Mcs51
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes

''' <summary>
''' Records a debug symbol for a variable. A line entry exists only for declarations with an
''' initializer.
''' </summary>
Friend Class DeclarationSynthesizer
    Implements IAstSynthesizer
    Private outputOMF As BxOmf51SynthesizedProgramPart
    Private decl As BxAstDeclaration

    Public Sub Synthesize() Implements IAstSynthesizer.Synthesize
        If decl.Initializer IsNot Nothing Then
            outputOMF.CodeLookup.Add(outputOMF.ID, outputOMF.CodeWriter.Offset, decl.DeclarationSignature.Span)
        End If
        Dim dbg As New BxOmf51DebugSymbol
        dbg.Name = decl.Name
        ' Without type information the symbol is still added, with TypeIndex left unset.
        If decl.TypeInformation IsNot Nothing Then
            ' Bit is tested first, and the first matching flag wins.
            If decl.TypeInformation.IsBit Then
                dbg.TypeIndex = DebugType.Bit
            ElseIf decl.TypeInformation.IsInt8 Then
                dbg.TypeIndex = DebugType.Int8
            ElseIf decl.TypeInformation.IsUint8 Then
                dbg.TypeIndex = DebugType.Uint8
            ElseIf decl.TypeInformation.IsUint16 Then
                dbg.TypeIndex = DebugType.Uint16
            ElseIf decl.TypeInformation.IsInt16 Then
                dbg.TypeIndex = DebugType.Int16
            Else
                Stop
            End If
        End If
        outputOMF.LocalSymbols.Add(dbg)
    End Sub

    Public Sub New(ByVal output As BxOmf51SynthesizedProgramPart, ByVal ast As BxAstNode)
        MyBase.New()
        If output Is Nothing Then Throw New ArgumentNullException(NameOf(output))
        If ast Is Nothing Then Throw New ArgumentNullException(NameOf(ast))
        outputOMF = output
        decl = CType(ast, BxAstDeclaration)
    End Sub
End Class
