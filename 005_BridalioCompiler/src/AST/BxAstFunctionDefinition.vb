Imports System.Collections.ObjectModel

Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.MCS51.µ51CodeWriter

Namespace AST
  ''' <summary>
  ''' Connected function declarations and definitions of the same function.
  ''' </summary>
  Public Class BxAstFunctionDefinition
    Inherits BxAstDeclarationBase

#Region "Felder"
    ''' <summary>
    ''' Receives the tokens of the declaration specifiers and then the declarator, in source order.
    ''' ToString and the tree view show its text.
    ''' </summary>
    Private m_Signature As New BxTokenSignature()
    Private m_DeclaredNameToken As BxToken
    Private m_IsRecursive As Boolean
    Private m_ExternalDeclaration As Omf51ExternSymbolItem

    Private m_DeclaratorInfo As DeclaratorInfo
    Private m_TypeInformation As BxTypeNode
#End Region

#Region "Eigenschaften"
    Public ReadOnly Property IsRecursive() As Boolean
      Get
        Return Me.m_IsRecursive
      End Get
    End Property

    ''' <summary>
    ''' Ruft einen Wert ab, der anzeigt, ob diese Funktion Parameter hat.
    ''' </summary>
    Public Function HasParameter() As Boolean
      ' TypeInfo is Nothing when the built type is not a function type or Initialize has not run.
      ' Both cases count as having no parameters.
      Dim ftn As BxFunctionTypeNode = Me.TypeInfo
      Dim Ergebnis As Boolean = False
      If ftn IsNot Nothing Then
        If ftn.Parameter.Count > 0 Then
          Ergebnis = True
        End If
      End If
      Return Ergebnis
    End Function

    Public Function HasCompoundBody() As Boolean
      ' True only for exactly one subnode that is a compound statement. Visit for rule 243 adds
      ' exactly that one.
      If Me.Subnodes.Count <> 1 OrElse TypeOf Me.Subnodes(0) IsNot BxAstCompoundStatement Then
        Return False
      End If
      Return True
    End Function

    Public Function TryGetCompoundBody() As BxAstCompoundStatement
      Dim Ergebnis As BxAstCompoundStatement = Nothing
      ' Looser than HasCompoundBody because only the first subnode is checked. Returns Nothing
      ' when there are no subnodes or the first one is not a compound statement.
      If Me.Subnodes.Count > 0 Then
        Ergebnis = TryCast(Me.Subnodes(0), BxAstCompoundStatement)
      End If
      Return Ergebnis
    End Function

    Public ReadOnly Property Signature() As BxTokenSignature
      <System.Diagnostics.DebuggerStepThrough()> _
      Get
        Return Me.m_Signature
      End Get
    End Property

    Friend Property ExternalDeclaration() As Omf51ExternSymbolItem
      Get
        Return Me.m_ExternalDeclaration
      End Get
      Set(ByVal value As Omf51ExternSymbolItem)
        Me.m_ExternalDeclaration = value
      End Set
    End Property

    Public Overrides ReadOnly Property TypeInformation() As BxTypeNode
      Get
        Return Me.m_TypeInformation
      End Get
    End Property

    Public ReadOnly Property TypeInfo() As BxFunctionTypeNode
      Get
        Return TryCast(Me.m_TypeInformation, BxFunctionTypeNode)
      End Get
    End Property

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Initialisiert das <see cref="BxAstFunctionDefinition"/>-Objekt und setzt
    ''' alle Teile abhängig von der Parser-Reduktion.
    ''' </summary>
    ''' <param name="node">Initialisierungs-Information.</param>
    Protected Overrides Sub Visit(ByVal node As CalleVioReduction)
      ' Rule numbers are indices into the parser's rule table and must match the grammar. Any rule
      ' not listed here throws NotSupportedException.
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Typequalifier_Const '[162] <type_qualifier> ::= const
          Me.TypeDataSafe.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.[const])

        Case RuleConstants.Rule_Typequalifier_Restrict '[163] <type_qualifier> ::= restrict
          Me.TypeDataSafe.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.restrict)

        Case RuleConstants.Rule_Typequalifier_Volatile '[164] <type_qualifier> ::= volatile
          Me.TypeDataSafe.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.volatile)

        Case RuleConstants.Rule_Declarationspecifiers4 '[99] <inline_function_optional> ::= func_inline <declaration_specifiers>
          ' The inline keyword sits inside a nested reduction, so its token is the first token of
          ' that child reduction.
          Me.TypeDataSafe.AddInlineToken(node.Tokens(0).Reduction.Tokens(0).BxToken)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiers3 '[98] <inline_function_optional> ::= <declaration_specifiers>
          node.Tokens(0).Reduction.Visit(Me)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiers '[96] <declaration_specifiers> ::= <storage_class_specifier> <inline_function_optional>
          'storage_class_specifier
          'Hier müssen static, extern usw. eingetragen werden.
          Dim storageClassHelper As New StorageClassInfo()
          node.Tokens(0).Reduction.Visit(storageClassHelper)
          Me.TypeDataSafe.AddStorageClass(storageClassHelper)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiersopt '[94] <declaration_specifiers> ::= <type_qualifier> <declaration_specifiers>
          node.Tokens(0).Reduction.Visit(Me)

        Case RuleConstants.Rule_Declarationspecifiersopt2 '[95] <declaration_specifiers> ::= <type_qualifier>

        Case RuleConstants.Rule_Declarationspecifiers2 '[97] <declaration_specifiers> ::= <type_specifier> <declaration_specifiers>
          'type_specifier
          'Konstrukt aus type_specifier testen, ob dies parsebar ist.

          Dim specifier As New TypeSpecifierInfo()
          node.Tokens(0).Reduction.Visit(specifier)
          Me.TypeDataSafe.AddSpecifier(specifier)
          node.Tokens(1).Reduction.Visit(Me)

        Case RuleConstants.Rule_Functiondefinition '[243] <function_definition> ::= <declaration_specifiers> <declarator> <declaration_list_optional> <function_skope_block>
          '[242] <function_declaration> ::= <declaration_specifiers> <declarator> <declaration_list_optional> SEMICOLON 
          '[7] <cDeclarator> ::= pointer_direct_declarator
          '[8] <cDeclarator> ::= direct_declarator_without_pointer
          '[43] <declaration_specifiers> ::= <function_pointer> <declaration_specifiers>
          '[48] <declaration_specifiers_without_type> ::= <function_pointer> <declaration_specifiers_without_type>
          '[53] <specifier_qualifier_list> ::= <type_qualifier> <specifier_qualifier_list>
          '[54] <specifier_qualifier_list> ::= <function_pointer> <specifier_qualifier_list>
          '[242] <function_declaration> ::= <declaration_specifiers> <declarator> <declaration_list_optional> SEMICOLON 
          node.Tokens(0).Reduction.Visit(Me)

          '-------------------------------------------------------------------
          'Hier wird nur der Funktionstyp aus dem Typ hervorgeholt, um die
          'Signatur identifizieren. Die Information ist nicht gesichert. Sie
          'dient nur der Fehlerrückmeldung.
          Dim Tokens As ReadOnlyCollection(Of BxToken) = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(0).Reduction)
          ' The signature is the specifier tokens followed by the declarator tokens. Tokens of the
          ' declaration list and the body are left out.
          Me.m_Signature.AddRange(Tokens)
          Tokens = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(1).Reduction)
          Me.m_Signature.AddRange(Tokens)

          'direct_declarator
          Me.m_DeclaratorInfo = New DeclaratorInfo(node.Tokens(1).Reduction)

          ' The declarator must yield a name token, because its Text is read without a null check.
          Me.m_DeclaredNameToken = Me.m_DeclaratorInfo.NameToken

          If Not String.IsNullOrEmpty(Me.m_DeclaredNameToken.Text) Then
            Me.Name = Me.m_DeclaredNameToken.Text
          Else
            Me.Name = String.Empty
          End If

          ' The body node is added before the block is visited, so the statements land in it. It
          ' is always subnode 0.
          Dim child As New BxAstCompoundStatement()
          Me.Subnodes.Add(child)
          node.Tokens(3).Reduction.Visit(child)

        Case Else
          Throw New NotSupportedException()
      End Select
    End Sub

    ''' <summary>
    ''' Gibt eine Zeichenfolge zurück, die die Signatur repräsentiert.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return Me.Signature.Text
    End Function

    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      ' Any exception while filling the node is swallowed and the partly filled node is returned.
      ' A broken function therefore never stops the tree view from being built.
      Dim Ergebnis As TreeNode = MyBase.ToTreeNode()
      Try
        If Me.DeclaredNameToken IsNot Nothing Then
          Ergebnis.Text = Me.Signature.Text
        Else
          Ergebnis.Text = Globalization.My_Resources.UnknownFunctionValue
        End If
        Ergebnis.Tag = Me
        Ergebnis.ImageIndex = 2
        Ergebnis.SelectedImageIndex = 2
        ' With no subnodes this index throws and ends in the Catch below. If the body has no
        ' statements, the child nodes are dropped and the function shows as a leaf.
        If Me.Subnodes(0).Subnodes.Count = 0 Then
          Ergebnis.Nodes.Clear()
        End If
      Catch ex As Exception

      End Try
      Return Ergebnis
    End Function

    ''' <summary>
    ''' Hangs the declared base type below the declarator's derived types, adds the qualifier flags
    ''' to the base type and the storage-class flags to the result. Unlike GetTypeOfCDeclaration
    ''' nothing is cloned, so the flags are set on the type nodes themselves.
    ''' </summary>
    Private Sub BuildType()
      Dim typeSpecifierFlags As BxTypeNodeID = Me.TypeDataSafe.GetStorageClassFlags()
      Dim baseType As BxTypeNode = Me.TypeDataSafe.GetBaseType()
      baseType.SetFlags(baseType.Flags Or Me.TypeDataSafe.GetQualifierFlag())

      Dim derivedTypeTree As DerivedTypeTree = Me.m_DeclaratorInfo.GetDerivedTypeTree()
      Dim lastTypeNode As BxTypeNode
      If derivedTypeTree Is Nothing Then
        lastTypeNode = baseType
      Else
        derivedTypeTree.Innermost.ReferencedType = baseType
        lastTypeNode = derivedTypeTree.Outermost
      End If

      'Specifier setzen
      lastTypeNode.SetFlags(lastTypeNode.Flags Or typeSpecifierFlags)

      Dim ftn As BxFunctionTypeNode = TryCast(lastTypeNode, BxFunctionTypeNode)
      If ftn IsNot Nothing Then
        Me.m_TypeInformation = ftn
      Else
        Me.m_TypeInformation = lastTypeNode
      End If
    End Sub

    ''' <summary>
    ''' Visit must run first, because BuildType needs the specifiers in TypeDataSafe and the
    ''' DeclaratorInfo that only rule 243 sets. For any other top reduction m_DeclaratorInfo stays
    ''' Nothing and BuildType fails.
    ''' </summary>
    Friend Sub Initialize(ByVal node As CalleVioReduction)
      node.Visit(Me)
      Me.BuildType()
    End Sub

    ''' <summary>
    ''' Searches depth-first in tree order and also descends into labels. Labels nested in other
    ''' labels or in inner blocks are therefore found as well.
    ''' </summary>
    Private Sub determineLabels(ByVal nodes As BxAstNode.BxAstNodeCollection, ByVal list As IList(Of BxAstLabeledStatement))
      For Each nextNode As BxAstNode In nodes
        Dim label As BxAstLabeledStatement = TryCast(nextNode, BxAstLabeledStatement)
        If label IsNot Nothing Then
          list.Add(label)
        End If
        determineLabels(nextNode.Subnodes, list)
      Next
    End Sub

    ''' <summary>
    ''' Ermittelt alle Labels, die im Scope dieser Funktion definiert 
    ''' wurden.
    ''' </summary>
    Friend Function GetLabels() As ReadOnlyCollection(Of BxAstLabeledStatement)
      ' A new list is built on every call, and a function without labels yields an empty
      ' collection.
      Dim labels As New List(Of BxAstLabeledStatement)
      determineLabels(Me.Subnodes, labels)
      Return New ReadOnlyCollection(Of BxAstLabeledStatement)(labels)
    End Function

    Public Overrides ReadOnly Property DeclaredNameToken() As BxToken
      Get
        Return Me.m_DeclaredNameToken
      End Get
    End Property
#End Region

  End Class
End Namespace
