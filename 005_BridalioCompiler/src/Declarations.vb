Imports Bridalio.Compiler.Parser
Imports System.Windows.Forms

Public Class StorageClassInfo
    Implements Parser.IBxParseTreeVisitor

    Public ReadOnly Property StorageClass As StorageClass
    Public ReadOnly Property PhysicalToken As BxToken

    Private Sub Visit(node As CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
        ' TableIndex is the index of the reduced grammar rule. Each rule handled here is a
        ' single keyword, so Tokens(0) is that keyword.
        Select Case node.ReducedRule.TableIndex
            Case RuleConstants.Rule_Storageclassspecifier_Auto
                Me._StorageClass = StorageClass.auto
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Extern
                Me._StorageClass = StorageClass.extern
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Register
                Me._StorageClass = StorageClass.register
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Static
                Me._StorageClass = StorageClass.static
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Typedef
                Me._StorageClass = StorageClass.typedef
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Idata
                Me._StorageClass = StorageClass.idata
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Bdata
                Me._StorageClass = StorageClass.bdata
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Code
                Me._StorageClass = StorageClass.code
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Data
                Me._StorageClass = StorageClass.data
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Pdata
                Me._StorageClass = StorageClass.pdata
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Xdata
                Me._StorageClass = StorageClass.xdata
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Sfr
                Me._StorageClass = StorageClass.sfr
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Storageclassspecifier_Sbit
                Me._StorageClass = StorageClass.sbit
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case Else
                ' Any other rule reaching this visitor is rejected rather than ignored.
                Throw New NotSupportedException()
        End Select
    End Sub
End Class

Public Class EnumerationInfo
    Implements Parser.IBxParseTreeVisitor


    Public ReadOnly Property Name As String = "undefined"
    Public ReadOnly Property Elements As New List(Of KeyValuePair(Of BxToken, Integer))


    Public Sub Visit(node As CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit

        ' Name stays "undefined" unless an identifier rule is reduced. Rule 151 reaches rule 2
        ' through its optional identifier.
        Select Case node.ReducedRule.TableIndex

            Case RuleConstants.Rule_Enumspecifier_Enum_Lbrace_Rbrace 'G0059: enum <identifier opt> <{> <enumerator list> <}> 
                node.Tokens(1).Reduction.Visit(Me)
                node.Tokens(3).Reduction.Visit(Me)

            Case RuleConstants.Rule_Enumspecifier_Enum_Identifier 'G0061: enum <identifier> 
                Me._Name = node.Tokens(1).BxToken.Text

            Case RuleConstants.Rule_Identifieropt_Identifier 'C: <identifier> 
                Me._Name = node.Tokens(0).BxToken.Text

            Case RuleConstants.Rule_Enumeratorlist_Comma 'G0063: <enumerator list> <,> <enumerator> 
                ' The left list is visited before the new enumerator, so Elements keeps source
                ' order and the numbering follows it.
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(2).Reduction.Visit(Me)
            Case RuleConstants.Rule_Enumeratorlist 'G0062: <enumerator> 
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Enumerator 'G0064: <enumerator> <identifier> 
                node.Tokens(0).Reduction.Visit(Me)
            Case RuleConstants.Rule_Enumerator_Eq 'G0065: <enumerator> <identifier> <=> <constant expression> 
                node.Tokens(0).Reduction.Visit(Me)
                ' An integer constant assigned here replaces the counted value, and the enumerators
                ' after it count on from it: RED = 5, GREEN gives 5 and 6.
                Dim assigned As IList(Of BxToken) = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(2).Reduction)
                If assigned.Count = 1 AndAlso TypeOf assigned(0).ConstInfo Is Constant(Of Integer) Then
                    Dim last As Integer = Me._Elements.Count - 1
                    Me._Elements(last) = New KeyValuePair(Of BxToken, Integer)(Me._Elements(last).Key, CType(assigned(0).ConstInfo, Constant(Of Integer)).Value)
                End If

            Case RuleConstants.Rule_Enumerationconstant_Identifier 'G0134: <enumeration constant> 
                ' Values count up from 0 in the order enumerators are visited. Each one is the
                ' previous value plus one, so three enumerators get 0, 1 and 2.
                Dim previous As KeyValuePair(Of BxToken, Integer)
                Dim ValueNext As Integer
                If Me._Elements.Count > 0 Then
                    previous = Me._Elements(Me._Elements.Count - 1)
                    ValueNext = previous.Value + 1
                Else
                    ValueNext = 0
                End If
                Me._Elements.Add(New KeyValuePair(Of BxToken, Integer)(node.Tokens(0).BxToken, ValueNext))

            Case Else
                ' Any rule not listed stops the walk with an exception.
                Throw New NotImplementedException()
        End Select
    End Sub

    Public Function ToTreenode() As System.Windows.Forms.TreeNode
        ' Image index 12 marks the enumeration, and 13 marks each enumerator below it.
        Dim NodeEnumerators As New TreeNode(String.Empty, 12, 12)

        ' Name defaults to "undefined" and is only set from token text, so this normally
        ' holds.
        If Me.Name IsNot Nothing Then
            NodeEnumerators.Text = Me.Name
        End If

        For Each enum1 In Me.Elements
            Dim NodeEnumerator As New TreeNode(enum1.Key.Text & " (" & CStr(enum1.Value) & ")", 13, 13)

            NodeEnumerators.Nodes.Add(NodeEnumerator)
        Next

        Return NodeEnumerators
    End Function


End Class


Public Class StructUnionElementInfo
    Implements Parser.IBxParseTreeVisitor

    Private _DeclaratorList As New List(Of DeclaratorInfo)
    Private _TypeInfo As New BxASTTypeDataSafe


    Public Sub Visit(ByVal node As Parser.CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit

        Select Case node.ReducedRule.TableIndex

            Case RuleConstants.Rule_Typequalifier_Const 'G0072: <type qualifier> <const> 
                Me._TypeInfo.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.const)

            Case RuleConstants.Rule_Typequalifier_Restrict 'G0073: <type qualifier> <restrict> 
                Me._TypeInfo.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.restrict)

            Case RuleConstants.Rule_Typequalifier_Volatile 'G0074: <type qualifier> <volatile> 
                Me._TypeInfo.AddQualifier(node.Tokens(0).BxToken, TypeQualifier.volatile)

            Case RuleConstants.Rule_Structdeclarator 'G0055: <struct declarator> 
                ' Each declarator is kept separately; ToNameTypeNodes later builds one name
                ' and type pair per entry.
                Me._DeclaratorList.Add(New DeclaratorInfo(node.Tokens(0).Reduction))

            Case RuleConstants.Rule_Structdeclaratorlist 'G0053: <struct declaration> 
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Specifierqualifierlistopt2 'G0052: <struct declaration list> <struct declaration> 

            Case RuleConstants.Rule_Specifierqualifierlist 'G0049: <specifier qualifier list> <type specifier> 
                Dim specinfo As New TypeSpecifierInfo
                ' The specifier is recorded before the rest of the list is visited, so
                ' specifiers are added in source order.
                node.Tokens(0).Reduction.Visit(specinfo)
                Me._TypeInfo.AddSpecifier(specinfo)
                node.Tokens(1).Reduction.Visit(Me)

            Case RuleConstants.Rule_Structdeclaration_Semi 'G0047: <specifier qualifier list> <type qualifier> 
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(1).Reduction.Visit(Me)

            Case RuleConstants.Rule_Structdeclaration_Semi2 'G0048: <specifier qualifier list> <struct or union specifier> 
                Dim specinfo As New StructureAndUnionInfo
                node.Tokens(0).Reduction.Visit(specinfo)
                ' The struct or union is wrapped as a specifier so it is reported like any
                ' other type specifier.
                Me._TypeInfo.AddSpecifier(New TypeSpecifierInfo(specinfo))

            Case RuleConstants.Rule_Specifierqualifierlist2 'G0050: <specifier qualifier list> <type specifier> 
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(1).Reduction.Visit(Me)

            Case RuleConstants.Rule_Specifierqualifierlistopt 'G0051: <struct or union specifier> 
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Structdeclaratorlist_Comma 'G0054: <struct declarator list> <,> <struct declarator> 
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(2).Reduction.Visit(Me)

            Case Else
                ' Any other rule reaching this visitor is rejected rather than ignored.
                Throw New NotSupportedException()
        End Select


    End Sub

    Public Function ToTreeNode() As TreeNode
        Dim NodeElement As TreeNode = Nothing
        Dim Declarators As String = String.Empty

        Dim Specifier = Me._TypeInfo.GetListOfAllTypeSpecifier()

        ' The first struct, union or enum specifier replaces the whole node and ends the loop.
        ' Any type names before it are dropped.
        For Each spec In Specifier
            If spec.StructUnionDefinition IsNot Nothing Then
                NodeElement = spec.StructUnionDefinition.ToTreenode()
                Exit For
            ElseIf spec.EnumerationDefinition IsNot Nothing Then
                NodeElement = spec.EnumerationDefinition.ToTreenode()
                Exit For
            Else
                If Declarators.Length > 0 Then
                    Declarators &= " "
                End If
                ' Plain type names are joined with single spaces, so "unsigned" followed by
                ' "char" gives "unsigned char".
                Declarators &= spec.Typename
            End If
        Next

        If NodeElement Is Nothing Then
            NodeElement = New TreeNode(Declarators, 3, 3)
        End If
        Return NodeElement
    End Function

    Public Function ToNameTypeNodes() As KeyValuePair(Of String, BxTypeNode)()
        Dim DeclaratorName As String = String.Empty
        Dim Result As New List(Of KeyValuePair(Of String, BxTypeNode))
        Dim NodeRoot As BxTypeNode, NodeDerived As BxTypeNode, NodeDerivedInner As BxPointerTypeNode

        NodeRoot = Me._TypeInfo.GetBaseType()

        For Each decl In Me._DeclaratorList
            DeclaratorName = decl.Name
            Dim DTT As DerivedTypeTree = decl.GetDerivedTypeTree()
            ' NodeRoot is fetched once for the whole list. Declarators without a derived tree
            ' all get that same instance, so the flags set below land on one shared node.
            Dim NodeType As BxTypeNode = NodeRoot

            If (DTT IsNot Nothing) Then
                NodeDerivedInner = DTT.Innermost
                NodeDerived = DTT.Outermost
                ' The innermost derived node is linked to the base type, and the outermost one
                ' is what the declarator gets. For example, in "int *p" one pointer node is
                ' both innermost and outermost and references int.
                NodeDerivedInner.ReferencedType = NodeRoot
                NodeType = NodeDerived
            End If

            ' Qualifiers go on the base type and storage class on the outermost node. For
            ' "const int *p" const is set on int, not on the pointer node.
            NodeRoot.SetFlags(NodeRoot.Flags Or Me._TypeInfo.GetQualifierFlag())
            NodeType.SetFlags(NodeType.Flags Or Me._TypeInfo.GetStorageClassFlags())
            Result.Add(New KeyValuePair(Of String, BxTypeNode)(DeclaratorName, NodeType))

        Next

        Return Result.ToArray
    End Function


End Class

Public Class StructureAndUnionInfo
    Implements Parser.IBxParseTreeVisitor

    Public ReadOnly Property StructType As StructType
    ''' <summary>
    ''' Stays empty for an anonymous struct or union.
    ''' </summary>
    Public ReadOnly Property Name As String = ""
    Public ReadOnly Property Elements As New List(Of StructUnionElementInfo)

    Public Sub Visit(node As Parser.CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
        Dim element As StructUnionElementInfo

        Select Case node.ReducedRule.TableIndex

            Case RuleConstants.Rule_Structorunion_Union 'G0038: union 
                Me._StructType = StructType.Union
            Case RuleConstants.Rule_Structdeclarationlist 'G0039: <struct declaration list> <struct declaration> 
                element = New StructUnionElementInfo
                node.Tokens(0).Reduction.Visit(element)
                Me._Elements.Add(element)
            Case RuleConstants.Rule_Structdeclarationlist2 'G0040: <struct declaration list> <struct declaration> 
                ' The left list is visited before the new declaration, so Elements stays in
                ' source order.
                node.Tokens(0).Reduction.Visit(Me)

                element = New StructUnionElementInfo
                node.Tokens(1).Reduction.Visit(element)
                Me._Elements.Add(element)

            Case RuleConstants.Rule_Identifieropt_Identifier 'C: <identifier> 
                Me._Name = node.Tokens(0).BxToken.Text
            Case RuleConstants.Rule_Identifieropt 'C: <constant> 
                ' -
            Case RuleConstants.Rule_Structorunion_Struct 'G0037: <struct or union> 
                Me._StructType = StructType.Structure
            Case RuleConstants.Rule_Structorunionspecifier_Lbrace_Rbrace 'G0035: <struct or union> <identifier opt> <{> <struct declaration list> <}> 
                ' Visiting the struct-or-union token sets StructType, and visiting the
                ' optional identifier sets Name through rule 2.
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(1).Reduction.Visit(Me)
                node.Tokens(3).Reduction.Visit(Me)
            Case RuleConstants.Rule_Structorunionspecifier_Identifier 'G0036: <struct or union> <identifier> 
                node.Tokens(0).Reduction.Visit(Me)
                ' Here the name is taken straight from the token instead of going through rule
                ' 2.
                Me._Name = node.Tokens(1).BxToken.Text
            Case Else
                ' Any other rule reaching this visitor is rejected rather than ignored.
                Throw New NotSupportedException()
        End Select
    End Sub

    Public Function ToTreenode() As System.Windows.Forms.TreeNode
        Dim NodeStruct As TreeNode

        ' Image 7 marks a structure; a union switches both image indexes to 8.
        NodeStruct = New TreeNode(Me.Name, 7, 7)
        If Me.StructType = StructType.Union Then
            NodeStruct.SelectedImageIndex = 8
            NodeStruct.ImageIndex = 8
            NodeStruct.Text &= " (Union)"
        Else
            NodeStruct.Text &= " (Structure)"
        End If

        For Each sue In Me.Elements
            NodeStruct.Nodes.Add(sue.ToTreeNode)
        Next


        Return NodeStruct
    End Function


End Class

#Region "TypeSpecifier"

Public Class TypeSpecifierInfo
    Implements Parser.IBxParseTreeVisitor

    Public ReadOnly Property EnumerationDefinition As EnumerationInfo
    Public ReadOnly Property StructUnionDefinition As StructureAndUnionInfo
    Public ReadOnly Property Typename As String = String.Empty
    Public ReadOnly Property Kind As TypeSpecifierKind
        Get
            Dim ret As TypeSpecifierKind
            ' Precedence is enum, then struct or union, then type name. When nothing is set,
            ' ret keeps the enum's default value.
            If EnumerationDefinition IsNot Nothing Then
                ret = TypeSpecifierKind.Enumeration
            ElseIf StructUnionDefinition IsNot Nothing Then
                ret = TypeSpecifierKind.StructOrUnion
            ElseIf Not String.IsNullOrEmpty(Typename) Then
                ret = TypeSpecifierKind.TypeName
            End If
            Return ret
        End Get
    End Property
    Public ReadOnly Property PhysicalToken As BxToken

    Public Sub Visit(ByVal node As Parser.CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
        ' Rule numbers as in RuleConstants (Rule_Typespecifier_Void = 118 to Rule_Typespecifier_Bit = 129).
        Select Case node.ReducedRule.TableIndex

            Case RuleConstants.Rule_Typespecifier_Void 'G0017: void 
                Me._Typename = "void"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Char 'G0018: char 
                Me._Typename = "char"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Short 'G0019: short 
                Me._Typename = "short"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Int 'G0009: int 
                Me._Typename = "int"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Unsigned 'G0014: unsigned 
                Me._Typename = "unsigned"
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier_Signed 'G0013: signed 
                Me._Typename = "signed"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Float 'G0011: float 
                Me._Typename = "float"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Double 'G0012: double 
                Me._Typename = "double"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Long 'G0010: long 
                Me._Typename = "long"
                Me._PhysicalToken = node.Tokens(0).BxToken
            Case RuleConstants.Rule_Typespecifier_Long 'G0015: long 
                Me._Typename = "long"
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier_Bit ' <type-specifier> ::= bit
                Me._Typename = "bit"
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier_Typedefname 'G0020: <type name> 
                Me._Typename = node.Tokens(0).BxToken.Text
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier_Unsigned 'G0016: <enum specifier> 
                Me._Typename = "enum"
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier_Void 'G0008: void 
                Me._Typename = "void"
                Me._PhysicalToken = node.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier2
                Dim Enumeration As New EnumerationInfo
                node.Tokens(0).Reduction.Visit(Enumeration)
                ' For an anonymous enum this is the "undefined" default, not an empty string.
                Me._Typename = Enumeration.Name
                Me._EnumerationDefinition = Enumeration
                ' The physical token is the first token of the enum specifier reduction, not a
                ' token of this node.
                Me._PhysicalToken = node.Tokens(0).Reduction.Tokens(0).BxToken

            Case RuleConstants.Rule_Typespecifier 'G0018: <struct or union> 
                Me._StructUnionDefinition = New StructureAndUnionInfo
                node.Tokens(0).Reduction.Visit(Me._StructUnionDefinition)
                ' An anonymous struct leaves Typename empty, but Kind still reports
                ' StructOrUnion because the definition is checked first.
                Me._Typename = Me._StructUnionDefinition.Name
                ' Goes down three levels, through the specifier and the struct-or-union
                ' reduction, to reach the struct or union keyword token.
                Me._PhysicalToken = node.Tokens(0).Reduction.Tokens(0).Reduction.Tokens(0).BxToken

            Case Else
                ' Any other rule reaching this visitor is rejected rather than ignored.
                Throw New NotSupportedException()
        End Select
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(enumInfo As EnumerationInfo)

        If (enumInfo Is Nothing) Then
            Throw New ArgumentNullException("enumInfo")
        End If
        Me._EnumerationDefinition = enumInfo
        ' Typename is copied once here. If the definition's Name changes later, Typename does
        ' not follow.
        Me._Typename = Me._EnumerationDefinition.Name

    End Sub

    Public Sub New(structureInfo As StructureAndUnionInfo)
        If (structureInfo Is Nothing) Then
            Throw New ArgumentNullException("structureInfo")
        End If
        Me._StructUnionDefinition = structureInfo
        Me._Typename = Me._StructUnionDefinition.Name
    End Sub

    Public Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim ret As TreeNode = Nothing

        If Me.EnumerationDefinition IsNot Nothing Then
            ret = Me.EnumerationDefinition.ToTreenode()
        ElseIf Me.StructUnionDefinition IsNot Nothing Then
            ret = Me.StructUnionDefinition.ToTreenode()
        ElseIf Me.Typename IsNot Nothing Then
            ret = New TreeNode(Me._Typename, 3, 3)
        End If

        Return ret
    End Function
End Class
#End Region
