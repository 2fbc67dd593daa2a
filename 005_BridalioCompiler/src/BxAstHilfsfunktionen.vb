Imports System.Collections.ObjectModel
Imports System.Collections.Generic

Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.MCS51.µ51CodeWriter

''' <summary>
''' Sammelt Methoden, von denen mehrere Klassen des Compilers profitieren.
''' </summary>
Public NotInheritable Class BxAstHilfsfunktionen
  ''' <summary>
  ''' The class has only shared members, so no instances are created.
  ''' </summary>
  Private Sub New()
  End Sub

#Region "class ParserNodeMover"
  ''' <summary>
  ''' Translate a paser tree to a AST tree.
  ''' </summary>
  Public Class ParserDeclarationNodeMover
    Implements IBxParseTreeVisitor

#Region "Felder"

    Private m_Scope As BxAstNode 'Für die Initialisierung notwendig.

    ''' <summary>
    ''' Never reset, so specifiers gathered earlier stay in effect for every later declarator
    ''' visited by the same instance.
    ''' </summary>
    Friend TypeDataSafe As New BxASTTypeDataSafe()

    ''' <summary>
    ''' Set only by rule 91. Otherwise it is Nothing when passed to BxAstDeclaration.
    ''' </summary>
    Private GlobalTypeSpecifierTokens As IList(Of BxToken)

#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' Initialisiert eine Instanz der Klasse ParserDeclarationNodeMover
    ''' mit dem bennanten Scope.
    ''' </summary>
    Public Sub New(ByVal scope As BxAstNode, ByVal reduction As CalleVioReduction)
      ' All the work happens here, and visiting appends every declaration it finds to the given
      ' scope. Nested scopes are not detected, so all declarations land in this one scope.
      Me.m_Scope = scope
      'rekursiven Abstieg einleiten. Hier wird kein Scopewechsel erkannt!
      reduction.Visit(Me)
    End Sub
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Liest die Deklaration aus dem Parsebaum in ein 
    ''' <see cref="BxAstDeclaration">BxAstDeclaration</see>-Objekt.
    ''' </summary>
    ''' <param name="node">Der Deklaratorknoten aus dem Parsebaum.</param>
    Private Sub CreateDeclaration(ByVal node As CalleVioReduction)
      'declarator          ::= pointer_direct_declarator
      'declarator          ::= direct_declarator_without_pointer
      'struct_declarator  ::= <declarator> colon <expression>
      'direct_declarator_without_pointer  ::= direct_declarator_without_pointer OPENBRAKET CLOSEBRAKET attributes_list 'Feld []
      'direct_declarator_without_pointer  ::= direct_declarator_without_pointer OPENBRAKET <expression> CLOSEBRAKET attributes_list
      'direct_declarator_without_pointer  ::= direct_specifier_without_pointer <function_reduction> <attributes_list>
      'direct_declarator_without_pointer  ::= OPENCLOSURE <declarator> CLOSECLOSURE 'Ausdruckswert

      Dim DeclaratorInfo As New DeclaratorInfo(node)

      ' The type is built from the specifiers gathered so far, so the specifiers must be visited
      ' before the declarator.
      Dim aTypeExp As BxTypeNode = Me.GetTypeOfCDeclaration(DeclaratorInfo)

      Dim MyDeclaration As New BxAstDeclaration(DeclaratorInfo.NameToken, _
                                                GlobalTypeSpecifierTokens, _
                                                DeclaratorInfo.TokensOfDeclaration, _
                                                DeclaratorInfo.TokensOfInitialization, _
                                                DeclaratorInfo.Initializer, _
                                                aTypeExp)

      ' The declaration is added to the scope before the memory manager sets it up.
      Me.m_Scope.Subnodes.Add(MyDeclaration)

      'Anfängliches Taint setzen
      BxCompiler.Singleton.MemoryManager.SetupDeclaration(MyDeclaration)
    End Sub

    Protected Sub Visit(ByVal node As CalleVioReduction)
      If node Is Nothing Then
        Throw New ArgumentNullException("node")
      End If
      '<translation_unit> ::= <external_reduction_content>
      '<translation_unit>                  ::=
      '[2] <external_reduction_content>        ::= <external_declarations>
      '[3] <external_reduction_content>        ::= <external_reduction_content> <external_declarations>
      '[4] <external_declarations>             ::= <external_declaration>
      '[5] <external_declaration>              ::= <primary_declaration> SEMICOLON
      '[6] <external_declaration>              ::= FUNCTION_SEPARATOR
      '[10] <primary_declaration>              ::= <primary_struct_definition> SEMICOLON 'struct
      '[11] <primary_declaration>              ::= <primary_union_definition> SEMICOLON 'union
      '[12] <primary_declaration>              ::= <enumeration_definition> SEMICOLON 'enum

      '[242] <function_declaration> ::= <declaration_specifiers> <declarator> <declaration_list_optional> SEMICOLON
      '[243] <function_definition>            ::= <declaration_specifiers> <declarator> <declaration_list_optional> <function_skope_block>

      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Typequalifier_Const '[162] <type_qualifier> ::= const
          Me.TypeDataSafe.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.[const])

        Case RuleConstants.Rule_Typequalifier_Restrict '[163] <type_qualifier> ::= restrict
          Me.TypeDataSafe.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.restrict)

        Case RuleConstants.Rule_Typequalifier_Volatile '[164] <type_qualifier> ::= volatile
          Me.TypeDataSafe.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.volatile)

        Case RuleConstants.Rule_Declarationspecifiers '[96] <declaration_specifiers> ::= <storage_class_specifier> <declaration_specifiers>
          'storage_class_specifier
          'Hier müssen static, extern usw. eingetragen werden.
          Dim storageClassHelper As New StorageClassInfo()
          node.Tokens(0).Reduction.Visit(storageClassHelper)
          ' A storage-class reduction that yielded no class or no token is rejected instead of
          ' being recorded as None.
          If storageClassHelper.StorageClass = StorageClass.None OrElse _
             storageClassHelper.PhysicalToken Is Nothing Then
            Throw New NotSupportedException
          End If
          Me.TypeDataSafe.AddStorageClass(storageClassHelper)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiers2 '[97] <declaration_specifiers> ::= <type_specifier> <declaration_specifiers>
          'type_specifier
          'Konstrukt aus type_specifier testen, ob dies parsebar ist.
          Dim specifier As New TypeSpecifierInfo()
          node.Tokens(0).Reduction.Visit(specifier)
          Me.TypeDataSafe.AddSpecifier(specifier)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiers3 '[98] <inline_function_optional> ::= <declaration_specifiers>
          node.Tokens(0).Reduction.Visit(Me)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiers4 '[99] <inline_function_optional> ::= func_inline <declaration_specifiers>
          Dim Specified As BxToken = node.Tokens(0).Reduction.Tokens(0).BxToken
          Me.TypeDataSafe.AddInlineToken(Specified)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiersopt '[94] <declaration_specifiers> ::= <type_qualifier> <declaration_specifiers>
          node.Tokens(0).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiersopt2 '[95] <declaration_specifiers> ::= <type_qualifier>

        Case RuleConstants.Rule_Declaration_Semi '[91] <declaration_list_optional> ::= <declaration_list_optional> <primary_declaration>
          ' The tokens of the preceding declaration list become the specifier tokens of every
          ' declaration created afterwards.
          GlobalTypeSpecifierTokens = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(0).Reduction)
          node.Tokens(0).Reduction.Visit(Me)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Initdeclaratorlist_Comma '[101] <primary_declaration> ::= <function_declaration>
          'Nicht extern!
          node.Tokens(0).Reduction.Visit(Me)
          CreateDeclaration(node.Tokens(2).Reduction)

        Case RuleConstants.Rule_Initdeclaratorlist '[100] <primary_declaration> ::= <declaration_specifiers> <init_declarator_optional_list>
          'init_declarator_optional_list
          CreateDeclaration(node.Tokens(0).Reduction)

        Case RuleConstants.Rule_Declaration_Semi3 '[93] <primary_declaration> ::= <enumeration_declaration> 'enum
          ' An enum declaration only adds a type specifier, and no declaration node is created.
          Dim EnumInfo As New EnumerationInfo()
          node.Tokens(0).Reduction.Visit(EnumInfo)
          Me.TypeDataSafe.AddSpecifier(New TypeSpecifierInfo(EnumInfo))

        Case RuleConstants.Rule_Declaration_Semi2
          '[92] <primary_declaration> ::= <decl_suffix> <init_declarator_optional_list>
          CreateDeclaration(node.Tokens(0).Reduction)

        Case RuleConstants.Rule_Externaldeclaration2
          '[242] <function_declaration> ::= <declaration_specifiers> <declarator> <declaration_list_optional> SEMICOLON
          node.Tokens(0).Reduction.Visit(Me)

        Case Else
          Throw New NotSupportedException()

      End Select
    End Sub

    ''' <summary>
    ''' Interface calls go through Visit, so the null check applies to every reduction.
    ''' </summary>
    Private Sub IBxParseTreeVisitor_Visit(ByVal node As CalleVioReduction) Implements IBxParseTreeVisitor.Visit
      Me.Visit(node)
    End Sub

    ''' <summary>
    ''' Ermittelt den C-Typ (kein Objekt) der Deklarationsinformation.
    ''' </summary>
    ''' <param name="myDeclarationParts">Information über die Deklaration.</param>
    ''' <returns>Referenz des gefundenen Typs.</returns>
    Private Function GetTypeOfCDeclaration(ByVal myDeclarationParts As DeclaratorInfo) As BxTypeNode
      Dim MyDeclaredStorageClassFlags As BxTypeNodeID = Me.TypeDataSafe.GetStorageClassFlags()
      Dim MyDeclaredQualifierFlags As BxTypeNodeID = Me.TypeDataSafe.GetQualifierFlag()
      Dim MyDeclaredTypeSpecifierFlags As BxTypeNodeID = MyDeclaredStorageClassFlags

      Dim MyDeclaredBaseType As BxTypeNode = Me.TypeDataSafe.GetBaseType()
      ' Qualifiers go on the base type: in "const int *p" const is set on int, not on the pointer.
      MyDeclaredBaseType.SetFlags(MyDeclaredBaseType.Flags Or MyDeclaredQualifierFlags)

      Dim Tree As DerivedTypeTree = myDeclarationParts.GetDerivedTypeTree()
      Dim ResultTypeNode As BxTypeNode
      If Tree Is Nothing Then
        ' Cloning keeps the flags and memory space set below off the base type held by
        ' TypeDataSafe, which later declarators reuse.
        ResultTypeNode = MyDeclaredBaseType.Clone()
      Else
        ' The base is cloned before linking, so the shared base type never becomes part of this
        ' tree.
        Tree.Innermost.ReferencedType = MyDeclaredBaseType.Clone()
        ResultTypeNode = Tree.Outermost.Clone()
      End If
      'Specifier setzen
      ResultTypeNode.SetFlags(ResultTypeNode.Flags Or MyDeclaredTypeSpecifierFlags)
      ' The memory space always comes from the storage-class modifier and replaces whatever the
      ' type carried.
      ResultTypeNode.MemorySpace = Me.TypeDataSafe.StorageClassModifierToMemorySpace()

      ' A one-byte type named "char" is placed in bit memory, overriding the memory space set
      ' just above.
      If ResultTypeNode.MemorySize = 1 AndAlso ResultTypeNode.Name = "char" Then
        ResultTypeNode.MemorySpace = BxOmf51MemorySpace.bit
      End If
      Return ResultTypeNode
    End Function

#End Region

  End Class
#End Region

#Region "Methoden"
  ''' <summary>
  ''' Ruft alle direkten Deklarationen des Compound-Statements ab.
  ''' </summary>
  Public Shared Function GetAllDeclarations(ByVal parserNode As CalleVioReduction) As ReadOnlyCollection(Of BxAstDeclaration)
    ' The dummy node serves as a throwaway scope. Only its BxAstDeclaration children are
    ' returned, and anything else the mover adds is dropped.
    Dim Dummy As New BxAstDummyNode()
    ' The constructor does all the visiting, and the With block only creates the instance.
    With New ParserDeclarationNodeMover(Dummy, parserNode)
    End With
    Dim Collection As New List(Of BxAstDeclaration)
    For Each node As BxAstNode In Dummy.Subnodes
      Dim Decl As BxAstDeclaration = TryCast(node, BxAstDeclaration)
      If Decl IsNot Nothing Then
        Collection.Add(Decl)
      End If
    Next
    Return New ReadOnlyCollection(Of BxAstDeclaration)(Collection)
  End Function

  ''' <summary>
  ''' Collects the terminal tokens under a reduction depth-first, left to right. Parser tokens
  ''' with neither a token nor a reduction are skipped.
  ''' </summary>
  Private Class SayAllBxTokens
    Implements IBxParseTreeVisitor

    Private m_Collection As New List(Of BxToken)

    Public Sub Visit(ByVal e As Parser.CalleVioReduction) Implements IBxParseTreeVisitor.Visit
      For Each tok As CalleVioToken In e.Tokens
        If tok.BxToken IsNot Nothing Then
          Me.m_Collection.Add(tok.BxToken)
        Else
          If tok.Reduction IsNot Nothing Then
            tok.Reduction.Visit(Me)
          End If
        End If
      Next
    End Sub

    Public ReadOnly Property GrabByToken() As List(Of BxToken)
      Get
        Return Me.m_Collection
      End Get
    End Property
  End Class

  ''' <summary>
  ''' A reduction without terminal tokens gives an empty collection.
  ''' </summary>
  Public Shared Function GetAllBxToken(ByVal parserNode As CalleVioReduction) As ReadOnlyCollection(Of BxToken)
    Dim Helper As New SayAllBxTokens()
    parserNode.Visit(Helper)
    Dim Collection As List(Of BxToken) = Helper.GrabByToken
    Return New ReadOnlyCollection(Of BxToken)(Collection)
  End Function

#End Region

End Class
