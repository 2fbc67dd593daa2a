Option Explicit On
Option Strict On

Imports Bridalio.Compiler.Parser

''' <summary>
''' Visitor for one function parameter or type name. It collects qualifiers and specifiers into a
''' type builder and keeps the declarator for GetTyp.
''' </summary>
Public Class FunctionParamInfo
  Implements IBxParseTreeVisitor

#Region "Non-public members"
  Private m_mParamDecl As DeclaratorInfo
  Private m_iType As New BxASTTypeDataSafe
  Private m_iCounterIdentifiers As Integer
#End Region

#Region "Public properties"
  Public ReadOnly Property Declarator() As DeclaratorInfo
    Get
      Return m_mParamDecl
    End Get
  End Property
#End Region

#Region "IBxParseTreeVisitor implementation"
  Private Sub Visit(ByVal node As Parser.CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
    Select Case node.ReducedRule.TableIndex
      Case RuleConstants.Rule_Typequalifier_Const ' Constant_qualifier(186): <constant_qualifier> ::= "const"     	(1)
        m_iType.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.const)
      Case RuleConstants.Rule_Typequalifier_Restrict ' Constant_qualifier(189): <constant_qualifier> ::= "restrict"     	(1)
        m_iType.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.restrict)
      Case RuleConstants.Rule_Typequalifier_Volatile ' Constant_qualifier(190): <constant_qualifier> ::= "volatile"     	(1)
        m_iType.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.volatile)
      Case RuleConstants.Rule_Abstractdeclaratoropt2 ' Unary_operator(296): <unary_operator> ::= "address_of" (Reduce)     	(0)
        ' NOP
      Case RuleConstants.Rule_Parameterdeclaration2 ' Type_name(285): <type_name> ::= <specifier_and_qualifier_list> <abstract_declarator> 	(2)
        node.Tokens(0).Reduction.Visit(Me)
        node.Tokens(1).Reduction.Visit(Me)
      Case RuleConstants.Rule_Parameterdeclaration ' Type_name(287): <type_name> ::= <specifier_and_qualifier_list> (Reduce)     	(1)
        node.Tokens(0).Reduction.Visit(Me)
        m_mParamDecl = New DeclaratorInfo(node.Tokens(1).Reduction)
      Case RuleConstants.Rule_Declarationspecifiers2 ' Specifier_and_qualifier_list(  99): <specifier_and_qualifier_list> ::= <type_specifier> <specifier_and_qualifier_list> 	(2)
        Dim mSpecifier As New TypeSpecifierInfo
        ' Type specifiers are gathered by their own visitor and handed over whole, which keeps
        ' them in source order for GetBaseType.
        node.Tokens(0).Reduction.Visit(mSpecifier)
        m_iType.AddSpecifier(mSpecifier)
        node.Tokens(1).Reduction.Visit(Me)
      Case RuleConstants.Rule_Declarationspecifiersopt2 ' <declaration-specifiers opt> ::= (empty)
        ' NOP
      Case RuleConstants.Rule_Declarationspecifiers3
        node.Tokens(0).Reduction.Visit(Me)
        node.Tokens(1).Reduction.Visit(Me)
      Case RuleConstants.Rule_Declarationspecifiersopt ' Specifier_and_qualifier_list( 101): <specifier_and_qualifier_list> ::= <type_specifier> 	(1)
        node.Tokens(0).Reduction.Visit(Me)
      Case RuleConstants.Rule_Declarationspecifiers4 ' Specifier_and_qualifier_list( 104): <specifier_and_qualifier_list> ::= <type_qualifier> error 	(2)
        BxCompiler.Singleton.ErrorList.Add(71, node.Tokens(0).Reduction.Tokens(0).BxToken, BxErrorType.Error)
      Case RuleConstants.Rule_Declarationspecifiers ' Specifier_and_qualifier_list( 100): <specifier_and_qualifier_list> ::= error 	(1)
        BxCompiler.Singleton.ErrorList.Add(72, node.Tokens(0).Reduction.Tokens(0).BxToken, BxErrorType.Error)
      Case RuleConstants.Rule_Abstractdeclaratoropt ' Type_name(286): <type_name> ::= <specifier_and_qualifier_list> error 	(2)
        node.Tokens(0).Reduction.Visit(Me)
      Case RuleConstants.Rule_Abstractdeclarator ' Unary_expression(297): <unary_expression> ::= <unary_operator> <cast_expression> 	(2)
        node.Tokens(0).Reduction.Visit(Me)
      Case RuleConstants.Rule_Abstractdeclarator2 ' Unary_expression(297): <unary_expression> ::= <unary_operator> <cast_expression> (Reduce)     	(2)
        node.Tokens(0).Reduction.Visit(Me)
        node.Tokens(1).Reduction.Visit(Me)
      Case RuleConstants.Rule_Pointer_Times ' Argument_expression_list(263): <argument_expression_list> ::= <argument_expression_list> "," <assignment_expression> 	(3)
        ' Counts each further argument that follows a comma; the first argument is not counted
        ' here.
        m_iCounterIdentifiers += 1
        node.Tokens(1).Reduction.Visit(Me)
      Case RuleConstants.Rule_Pointer_Times2 ' Argument_expression_list(264): <argument_expression_list> ::= <argument_expression_list> "," <assignment_expression> <ANONYMOUS_STAR_NOT_PTR> (Reduce)     	(3)
        m_iCounterIdentifiers += 1
        node.Tokens(1).Reduction.Visit(Me)
        node.Tokens(2).Reduction.Visit(Me)
      Case RuleConstants.Rule_Pointeropt ' Argument_expression_list(265): <argument_expression_list> ::= <assignment_expression> <ANONYMOUS_STAR_NOT_PTR> (Reduce)     	(2)
        node.Tokens(0).Reduction.Visit(Me)
      Case RuleConstants.Rule_Pointeropt2 ' Argument_expression_list(266): <argument_expression_list> ::= <assignment_expression> (Reduce)     	(1)
        ' NOP
      Case RuleConstants.Rule_Typequalifierlistopt2 ' Cast_expression( 96): <cast_expression> ::= <unary_expression> (Reduce)     	(1)
        ' NOP
      Case Else
        ' Any reduction not listed here throws, so a grammar rule that can reach this visitor
        ' needs its own case.
        Throw New NotSupportedException
    End Select
  End Sub
#End Region

  Public Overrides Function ToString() As String
    Return "TODO: FunctionParamInfo.ToString"
  End Function

  ''' <summary>
  ''' Each call rebuilds the base type, so conflicting-specifier errors from the type builder are
  ''' reported again on every call.
  ''' </summary>
  Public Function GetTyp() As BxTypeNode
    Dim mType As BxTypeNode
    mType = m_iType.GetBaseType
    If (Declarator IsNot Nothing) Then
      Dim mDerivedType As DerivedTypeTree
      mDerivedType = Declarator.GetDerivedTypeTree
      If (mDerivedType IsNot Nothing) Then
        ' The base type from the specifiers is hung under the innermost derived node, so the
        ' outermost node describes the whole declared type. With no declarator or no derived
        ' tree, the base type is returned unchanged.
        mDerivedType.Innermost.ReferencedType = mType
        mType = mDerivedType.Outermost
      End If
    End If
    Return mType
  End Function

  ''' <summary>
  ''' The key is Nothing when neither the identifier constructor nor a type_name reduction set a
  ''' declarator.
  ''' </summary>
  Public Function ToNameTypeNodePair() As KeyValuePair(Of DeclaratorInfo, BxTypeNode)
    Return New KeyValuePair(Of DeclaratorInfo, BxTypeNode)(Declarator, GetTyp)
  End Function

  Public Sub New()
    ' NOP
  End Sub

  Public Sub New(ByVal identifier As BxToken)
    m_mParamDecl = New DeclaratorInfo(identifier)
  End Sub

End Class
