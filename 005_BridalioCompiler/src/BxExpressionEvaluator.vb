Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Mcs51
Imports Bridalio.Compiler.Omf51

''' <summary>
''' Base for operator evaluators. It holds both operands, the derived result type and size, and
''' the fixup list for data addresses.
''' </summary>
Friend MustInherit Class BxExpressionEvaluator

    'Expression Metadaten
    Protected exp As ExpressionInfo

    'Auszuwertende Operanden
    Protected op1, op2 As ExpressionResult

    'Ergebnis Typ /Größe und Union Typ der Operanden
    Protected ResultType As BxTypeNodeID
    Protected ResultMemorySize As Integer
    Protected UnionType As BxTypeNodeID

    'Ausgabe Codestream / Fixliste / Ausgabe OMF
    Protected Code As µ51CodeWriter
    Protected fixuplist As Bridalio.Compiler.Omf51.Nodes.Omf51Fixup
    Protected outputOMF As Bridalio.Compiler.Omf51.Nodes.Omf51Module

    'Ergebnis
    Protected Result As ExpressionResult
    Protected ExchangedOperands As Boolean

    Public MustOverride Function Evaluate(ByVal scope As BxAstNode, ByVal owner As ExpressionInfo, ByVal code As µ51CodeWriter) As ExpressionResult

    Protected Sub FixOp1ByteAdr(ByVal refloc As UShort)
        FixOp1ByteAdr(refloc, 0)
    End Sub

    ''' <summary>
    ''' Adds a fixup at refloc for op1's data address. memoffset selects a byte within the
    ''' variable, for example 1 for the second byte of a 16-bit value.
    ''' </summary>
    Protected Sub FixOp1ByteAdr(ByVal refloc As UShort, ByVal memoffset As Integer)
        fixuplist.Add(New Omf51.Nodes.Omf51FixupItem(
            CType(refloc, Integer),
                Omf51.Omf51ReferenceType.FullAddressAndSpace,
                    Omf51.Omf51BlockID.Data,
                        CType(op1.TypeInfo.SegmentID, Byte),
                            CType(op1.TypeInfo.MemoryOffset + memoffset, UShort)))
    End Sub

    ''' <summary>
    ''' Derives UnionType, ResultType and ResultMemorySize from whichever operands are present.
    ''' </summary>
    Private Sub DetermineTypes()
        UnionType = BxTypeNodeID.None

        'Bestimme Union Type der Operanden
        If op1 IsNot Nothing AndAlso op2 IsNot Nothing Then
            ' The And keeps only the flags both operands share. A constant combined with a
            ' variable therefore loses ConstInteger.
            UnionType = op1.TypeInfo.Flags And op2.TypeInfo.Flags
        ElseIf op1 IsNot Nothing AndAlso op2 Is Nothing Then
            UnionType = op1.TypeInfo.Flags
        ElseIf op1 Is Nothing AndAlso op2 IsNot Nothing Then
            UnionType = op2.TypeInfo.Flags
        End If

        'Bestimme Resultat Typ
        If (UnionType And BxTypeNodeID.ConstInteger) = BxTypeNodeID.ConstInteger Then
            ResultType = BxTypeNodeID.Integer Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar Or BxTypeNodeID.Const
        ElseIf (UnionType And BxTypeNodeID.Scalar) = BxTypeNodeID.Scalar Then
            'Integer Type vorhanden -> Auswahl des passenden Types 
            ResultType = BxTypeNodeID.Integer Or BxTypeNodeID.Character Or BxTypeNodeID.Unsigned Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
        ElseIf (UnionType And BxTypeNodeID.VoidFunction) = BxTypeNodeID.VoidFunction Then
            ResultType = BxTypeNodeID.Void Or BxTypeNodeID.Function Or BxTypeNodeID.Derived
        ElseIf UnionType <> BxTypeNodeID.None AndAlso exp.Operator.Typ <> BxOperator.FunctionCall AndAlso exp.Operator.Typ = BxOperator.None Then
            Throw New NotImplementedException
        End If

        ' A second operand without a first counts as a syntax error. A constant "NULL" operand
        ' is put in its place so the size can still be computed.
        If op2 IsNot Nothing Then
            If op1 Is Nothing Then
                BxCompiler.AddError(BxErrorID.SyntaxError, GetErrorToken)
                op1 = New ExpressionResult(BxTypeNode.ConstInteger.Clone, "NULL", GetErrorToken)
            End If

            ' Sizes count bits (1 * 8 is one byte). The result takes the wider operand.
            ResultMemorySize = Math.Max(op1.TypeInfo.MemorySize, op2.TypeInfo.MemorySize)

        ElseIf op1 IsNot Nothing Then
            ResultMemorySize = op1.TypeInfo.MemorySize
        Else
            ' With no operands at all, the size defaults to one byte.
            ResultMemorySize = 1 * 8
        End If
    End Sub

    ''' <summary>
    ''' Returns the first token of op1, else of op2, else BxToken.Empty, so an error always has
    ''' a token.
    ''' </summary>
    Protected Function GetErrorToken() As BxToken
        Dim tok As BxToken = BxToken.Empty
        If op1 IsNot Nothing AndAlso op1.Tokens.Count > 0 Then
            tok = op1.Tokens(0)
        ElseIf op2 IsNot Nothing AndAlso op2.Tokens.Count > 0 Then
            tok = op2.Tokens(0)
        End If
        Return tok
    End Function

    Private Function DummyStrBintoMem(e As ExpressionInfo, c As µ51CodeWriter) As BxAstDeclaration
        Dim tempType As New BxTypeNode
        tempType.SetFlags(BxTypeNodeID.Integer Or BxTypeNodeID.Character Or BxTypeNodeID.Unsigned Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar)
        tempType.MemorySpace = BxOmf51MemorySpace.data
        tempType.MemorySize = 1 * 8
        Dim er As BxAstDeclaration = Nothing
        Dim name As String = "DummyStr_" & c.Offset.ToString
        Dim MemoffsetOfTemp As Byte = CType(er.TypeInformation.MemoryOffset, Byte)
        Dim SegmentOfTemp As UShort = CType(c.Offset + 1, UShort)
        c.Mov_Direct_A(MemoffsetOfTemp)
        fixuplist.Add(New Omf51.Nodes.Omf51FixupItem(CInt(SegmentOfTemp), Omf51.Omf51ReferenceType.FullAddressAndSpace, Omf51.Omf51BlockID.Data, CByte(er.TypeInformation.SegmentID), CInt(MemoffsetOfTemp)))
        Return er
    End Function

    ''' <summary>
    ''' Subclasses override the arity they handle. The base versions throw.
    ''' </summary>
    Protected Friend Overridable Sub ConcreteTwoOpEvaluate(ByVal scope As BxAstNode)
        Throw New NotImplementedException
    End Sub

    Protected Friend Overridable Sub ConcreteOneOpEvaluate(ByVal scope As BxAstNode)
        Throw New NotImplementedException
    End Sub

    Protected Friend Overridable Sub ConcreteNoneOpEvaluate(ByVal scope As BxAstNode)
        Throw New NotImplementedException
    End Sub

    ''' <summary>
    ''' Toggles the flag, so swapping twice restores both the order and ExchangedOperands.
    ''' </summary>
    Public Sub ExchangeOperands()
        Dim t As ExpressionResult = op1
        op1 = op2
        op2 = t
        ExchangedOperands = Not ExchangedOperands
    End Sub

    ''' <summary>
    ''' Returns Nothing for every operator except FunctionCall.
    ''' </summary>
    Public Shared Function GetSuitableEvaluator(ByVal operatorInfo As BxExpressionOperator) As BxExpressionEvaluator
        Dim evaluator As BxExpressionEvaluator = Nothing
        Select Case operatorInfo.Typ
            Case BxOperator.FunctionCall
                evaluator = New BxExpressionFunctionCall()
        End Select
        Return evaluator
    End Function
End Class
