Imports System.Collections.ObjectModel
Imports System.Text
Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.AST

''' <summary>
''' Reads one declarator from the parse tree. This covers its name or nested parenthesised
''' declarator, pointer count, array ranks, function parameters and initializer.
''' </summary>
Public Class DeclaratorInfo
    Implements IBxParseTreeVisitor

    ''' <summary>
    ''' Der Pointerrank!
    ''' </summary>
    Dim _countPointerRank As Integer

    ''' <summary>
    ''' Der Name des Declarators.
    ''' </summary>
    Dim _name As String

    ''' <summary>
    ''' Gets the name token.
    ''' </summary>
    Dim _nameToken As BxToken

    ''' <summary>
    ''' Enthält die Ranks
    ''' </summary>
    Dim _tokenList As List(Of RankInfo)

    ''' <summary>
    ''' Objekt für Declarator in Klammern.
    ''' </summary>
    Dim _declarator As DeclaratorInfo

    ''' <summary>
    ''' Kennzeichnet, ob der Declarator eine Funktion ist.
    ''' </summary>
    Dim _isFunction As Boolean

    ''' <summary>
    ''' Gets the paramter information
    ''' </summary>
    Dim _parameter As BxInfoParameterList

    ''' <summary>
    ''' Gets the initializer expression.
    ''' </summary>
    Private _initializer As C99Initializer

    ''' <summary>
    ''' Gets a collection containing the <see cref="BxToken">tokens</see> of declaration.
    ''' </summary>
    Dim _declarationTokens As ReadOnlyCollection(Of BxToken)

    ''' <summary>
    ''' Gets a collection containing the <see cref="BxToken">tokens</see> of initialization (with '=' and initializer).
    ''' </summary>
    Dim _initialisationsTokens As ReadOnlyCollection(Of BxToken)

    Dim _structUnion As BxTypeNode

    Dim _ast As BxAstNode


    Public ReadOnly Property Initializer() As C99Initializer
        Get
            Return Me._initializer
        End Get
    End Property

    Public ReadOnly Property TokensOfDeclaration() As ReadOnlyCollection(Of BxToken)
        Get
            Return Me._declarationTokens
        End Get
    End Property

    Public ReadOnly Property TokensOfInitialization() As ReadOnlyCollection(Of BxToken)
        Get
            Return Me._initialisationsTokens
        End Get
    End Property

    Friend ReadOnly Property Parameter() As BxInfoParameterList
        Get
            Return Me._parameter
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the nested declarator's name, so a declarator whose name sits inside
    ''' parentheses still reports that name.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            If (Me._name Is Nothing AndAlso _
                Me._declarator IsNot Nothing) Then
                Return Me._declarator.Name
            Else
                Return Me._name
            End If
        End Get
    End Property

    Public ReadOnly Property NameToken() As BxToken
        Get
            Return Me._nameToken
        End Get
    End Property

    ''' <summary>
    ''' Rules not listed throw NotSupportedException. Rules 182 and 7 are accepted and do
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub Visit(ByVal node As CalleVioReduction)
        Select Case node.ReducedRule.TableIndex

            ' Same as 103, but also sets _AT_ on the initializer. The declarator is visited
            ' before the initializer.
            Case RuleConstants.Rule_Initdeclarator__at_
                node.Tokens(0).Reduction.Visit(Me)
                Me._initializer = New C99Initializer(Nothing, Me._ast)
                node.Tokens(2).Reduction.Visit(Me._initializer)
                Me._initializer._AT_ = True
                'Beide Listen enthalten etwas später zur Codeerzeugung Nützliches
                Me._declarationTokens = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(0).Reduction)
                Me._initialisationsTokens = BxAstHilfsfunktionen.GetAllBxToken(node)

            Case RuleConstants.Rule_Initdeclarator_Eq
                node.Tokens(0).Reduction.Visit(Me)
                Me._initializer = New C99Initializer(Nothing, Me._ast)
                node.Tokens(2).Reduction.Visit(Me._initializer)
                'Beide Listen enthalten etwas später zur Codeerzeugung Nützliches
                Me._declarationTokens = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(0).Reduction)
                Me._initialisationsTokens = BxAstHilfsfunktionen.GetAllBxToken(node)

            Case RuleConstants.Rule_Initdeclarator
                node.Tokens(0).Reduction.Visit(Me)
                Me._declarationTokens = BxAstHilfsfunktionen.GetAllBxToken(node.Tokens(0).Reduction)

            Case RuleConstants.Rule_Declarator
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(1).Reduction.Visit(Me)

            Case RuleConstants.Rule_Pointeropt
                node.Tokens(0).Reduction.Visit(Me)

            ' Each visit of 179 or 180 adds one pointer level. Rule 180 continues into its
            ' third child, which can add more levels.
            Case RuleConstants.Rule_Pointer_Times
                Me._countPointerRank += 1

            Case RuleConstants.Rule_Pointer_Times2
                Me._countPointerRank += 1
                node.Tokens(2).Reduction.Visit(Me)

            Case RuleConstants.Rule_Directdeclarator_Identifier
                Me._nameToken = node.Tokens(0).BxToken
                Me._name = Me._nameToken.Text

            Case RuleConstants.Rule_Pointeropt2

            ' The parenthesised declarator gets its own DeclaratorInfo, so its pointers and
            ' ranks stay separate until GetDerivedTypeTree joins the trees.
            Case RuleConstants.Rule_Directdeclarator_Lparan_Rparan
                'Neuer Statement/Ast-Builder aufrufen
                Me._declarator = New DeclaratorInfo(node.Tokens(1).Reduction)

            ' The left side is visited first, so _tokenList holds ranks in source order. The
            ' same node is then visited again by RankInfo, which handles 169 to 172 itself.
            Case RuleConstants.Rule_Directdeclarator_Lbracket_Rbracket, RuleConstants.Rule_Directdeclarator_Lbracket_Static_Rbracket, RuleConstants.Rule_Directdeclarator_Lbracket_Static_Rbracket2, RuleConstants.Rule_Directdeclarator_Lbracket_Times_Rbracket
                'Normaler aufruf, DirinfoToken reinreichen
                node.Tokens(0).Reduction.Visit(Me)
                Dim RD As New RankInfo
                node.Visit(RD)
                Me._tokenList.Add(RD)

            ' The parameter list must exist before the children are visited, because rules
            ' 196, 197, 4, 5 and 195 add to it. Children 1 and 3 are the parenthesis tokens.
            Case RuleConstants.Rule_Directdeclarator_Lparan_Rparan3
                Me._parameter = New BxInfoParameterList(node.Tokens(1).BxToken, _
                                                        node.Tokens(3).BxToken, Me._ast)
                Me._isFunction = True
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(2).Reduction.Visit(Me)

            Case RuleConstants.Rule_Identifierlistopt2

            Case RuleConstants.Rule_Directdeclarator_Lparan_Rparan2
                Me._parameter = New BxInfoParameterList(node.Tokens(1).BxToken, _
                                                        node.Tokens(3).BxToken, Me._ast)
                Me._isFunction = True
                node.Tokens(0).Reduction.Visit(Me)
                node.Tokens(2).Reduction.Visit(Me)

            Case RuleConstants.Rule_Parametertypelist
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Parameterlist
                Dim SingleParameter As New FunctionParamInfo
                node.Tokens(0).Reduction.Visit(SingleParameter)
                Me._parameter.Add(SingleParameter)

            ' Earlier parameters are visited first, so commas and parameters are added in
            ' source order.
            Case RuleConstants.Rule_Parameterlist_Comma
                node.Tokens(0).Reduction.Visit(Me)
                'Komma mit einbeziehen, damit die Ellipse im BxInfoParamterListe nachvoll. raus kommt!
                Me._parameter.CommaTokenList.Add(node.Tokens(1).BxToken)
                Dim SingleParameter As New FunctionParamInfo
                node.Tokens(2).Reduction.Visit(SingleParameter)
                Me._parameter.Add(SingleParameter)

            Case RuleConstants.Rule_Identifierlistopt
                node.Tokens(0).Reduction.Visit(Me)

            Case RuleConstants.Rule_Identifierlist_Identifier
                Dim identifier As New FunctionParamInfo(node.Tokens(0).BxToken)
                Me._parameter.Add(identifier)

            Case RuleConstants.Rule_Identifierlist_Comma_Identifier
                node.Tokens(0).Reduction.Visit(Me)
                Me._parameter.CommaTokenList.Add(node.Tokens(1).BxToken)
                Dim identifier As New FunctionParamInfo(node.Tokens(2).BxToken)
                Me._parameter.Add(identifier)

            ' Records a comma that has no parameter after it in this list.
            Case RuleConstants.Rule_Parametertypelist_Comma_Dotdotdot
                node.Tokens(0).Reduction.Visit(Me)
                Me._parameter.CommaTokenList.Add(node.Tokens(1).BxToken)

            ' Only the tokens of the struct or union are stored on this object.
            Case RuleConstants.Rule_Structorunionspecifier_Lbrace_Rbrace
                Dim sou As New StructureAndUnionInfo
                node.Visit(sou)
                Me._declarationTokens = BxAstHilfsfunktionen.GetAllBxToken(node)

            Case Else
                Throw New NotSupportedException

        End Select
    End Sub

    Private Sub IBxParseTreeVisitor_Visit(ByVal node As Parser.CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
        Me.Visit(node)
    End Sub

    ''' <summary>
    ''' Builds readable text: one "* " per pointer level, then the name, then "[!]" per rank
    ''' whatever its size, then the parameters if this is a function. Example: two pointer
    ''' levels, name p and one rank give "* * p[!]". A function f with parameters x and y gives
    ''' "f( x, y )", and with no parameters "f()".
    ''' </summary>
    Private Function GetTypeDeclaratorText() As String
        Dim result As New StringBuilder

        'Der Pointer wird später zum Schluss nochmal aufgelöst, oder zu Beginn wenn
        'bei einer Funktion
        'bei einem Array die Dimensionisierung, oder eingekapselte Funktion oder eingekapselter Pointer eine Richtung vorgibt
        'Der Pointer ist also nur solange mächtig, wie funktion und array nicht
        For index = 0 To Me._countPointerRank - 1
            result.Append("* ")
        Next

        If (Me._name IsNot Nothing) Then
            result.Append(Me._name)
        Else
            result.Append("(" & Me._declarator.GetTypeDeclaratorText & ")")
        End If

        For index = 0 To Me._tokenList.Count - 1
            result.Append("[!]")
        Next

        'Das ist eine Funktion, die lesbar wiedergegeben werden soll
        If (Me._isFunction) Then
            result.Append("(")
            If Me._parameter.Count > 0 Then result.Append(" "c)
            For index = 0 To Me._parameter.Count - 1
                If (index > 0) Then result.Append(", ")
                result.Append(Me._parameter.Item(index).ToString)
            Next
            If Me._parameter.Count > 0 Then result.Append(" "c)
            result.Append(")")
        End If

        Return result.ToString
    End Function

    Public Overloads Overrides Function ToString() As String
        Return Me.GetTypeDeclaratorText
    End Function

    ''' <summary>
    ''' Image 3 marks a declarator and image 2 a function. Rank child nodes are relabelled with
    ''' their index.
    ''' </summary>
    Public Function ToTreenode() As Windows.Forms.TreeNode
        Dim result As New Windows.Forms.TreeNode(GetTypeDeclaratorText, 3, 3)
        If (Me._isFunction) Then
            result.SelectedImageIndex = 2
            result.ImageIndex = 2 'function
        End If

        If (Me._tokenList.Count > 0) Then
            Dim node = New Windows.Forms.TreeNode("Ranks", 6, 6)

            Dim chd As Windows.Forms.TreeNode
            For index As Integer = 0 To Me._tokenList.Count - 1
                chd = Me._tokenList.Item(index).ToTreenode
                chd.Text = index.ToString
                node.Nodes.Add(chd)
            Next

            result.Nodes.Add(node)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds a chain from topDeep down to lastDeep. Arrays, function and struct/union are
    ''' exclusive branches, and the pointer levels are always added below whichever branch ran.
    ''' </summary>
    Public Function GetDerivedTypeTree() As DerivedTypeTree
        Dim innerTree As DerivedTypeTree = Nothing

        If (Me._declarator IsNot Nothing) Then
            innerTree = Me._declarator.GetDerivedTypeTree

        End If

        'Man kann eine Methode nur mit int a() oder void a() , nicht aber int a()[10]
        If (Me._isFunction AndAlso Me._tokenList.Count > 0) Then
            BxCompiler.Singleton.ErrorList.Add(90, Me.NameToken, BxErrorType.Error)
        End If

        Dim lastDeep As BxPointerTypeNode = Nothing
        Dim topDeep As BxPointerTypeNode = Nothing
        Dim result As DerivedTypeTree = Nothing
        If (Me._tokenList.Count > 0) Then
            'Der TypeInfo erhält die Information über eventuelle Arrays, Pointer und Funktionen!
            Dim arrayNode As New BxArrayTypeNode
            arrayNode.SetFlags(BxTypeNodeID.Array Or BxTypeNodeID.Derived Or BxTypeNodeID.Aggregate)
            ' The top array node takes the size of the first rank and the loop walks forwards.
            ' Example: ranks [3][4] give a top node of size 3 referencing a node of size 4.
            arrayNode.Size = Me._tokenList(0).ArraySize
            If (topDeep Is Nothing) Then
                topDeep = arrayNode
            Else
                lastDeep.ReferencedType = arrayNode
            End If

            For index = 1 To Me._tokenList.Count - 1
                Dim newDeep As New BxArrayTypeNode
                newDeep.SetFlags(BxTypeNodeID.Array Or BxTypeNodeID.Derived Or BxTypeNodeID.Aggregate)
                newDeep.Size = Me._tokenList(index).ArraySize
                arrayNode.ReferencedType = newDeep
                arrayNode = newDeep
            Next
            'Hier bekommt das letzte Array ein Element, das die Referenz referenziert
            'Würde nämlich oben bei ReferenceType zugewiesen werden
            lastDeep = arrayNode
        ElseIf (Me._isFunction) Then
            Dim functionType = New BxFunctionTypeNode

            If (topDeep Is Nothing) Then
                topDeep = functionType
            Else
                lastDeep.ReferencedType = functionType
            End If

            For Each p In Me._parameter
                functionType.Parameter.Add(p.Declarator, p.GetTyp)
            Next

            lastDeep = functionType
        ElseIf (Me._structUnion IsNot Nothing) Then
            Dim su2 = New BxStructUnionTypeNode(StructType.Structure)
            su2.Name = Me._structUnion.m_Name
        End If

        ' Every pointer node gets MemorySize 24.
        If (Me._countPointerRank > 0) Then
            Dim ptr1 = New BxPointerTypeNode
            ptr1.SetFlags(BxTypeNodeID.Pointer Or BxTypeNodeID.Scalar Or BxTypeNodeID.Derived)
            ptr1.MemorySize = 24
            If (topDeep Is Nothing) Then
                topDeep = ptr1
            Else
                lastDeep.ReferencedType = ptr1
            End If

            ' One pointer is created before the loop and _countPointerRank - 1 inside it.
            ' Example: 3 levels give a chain of 3 nodes.
            For index As Integer = 0 To Me._countPointerRank - 2
                Dim ptr2 = New BxPointerTypeNode
                ptr2.SetFlags(BxTypeNodeID.Pointer Or BxTypeNodeID.Scalar Or BxTypeNodeID.Derived)
                ptr2.MemorySize = 24
                ptr1.ReferencedType = ptr2
                ptr1 = ptr2
            Next
            lastDeep = ptr1
        End If

        If (topDeep IsNot Nothing) Then
            result = New DerivedTypeTree(topDeep, lastDeep)
        End If

        ' The nested declarator's tree becomes the result, and this level's chain is passed to
        ' its Append.
        If (innerTree IsNot Nothing) Then
            innerTree.Append(result)
            result = innerTree
        End If

        If (result IsNot Nothing) Then
            ' The outermost node gets Name, which may come from the nested declarator.
            result.Outermost.Name = Me.Name
        End If

        Return result
    End Function

    ''' <summary>
    ''' _tokenList must exist before the visit, because the rank rules add to it during the
    ''' visit.
    ''' </summary>
    Public Sub New(ByVal red As Parser.CalleVioReduction)
        Me._tokenList = New List(Of RankInfo)
        red.Visit(Me)
    End Sub

    ''' <summary>
    ''' Builds a plain named declarator with no ranks or pointers that is not a function.
    ''' </summary>
    Public Sub New(ByVal nameToken As BxToken)
        Me._tokenList = New List(Of RankInfo)
        Me._name = nameToken.Text
        Me._nameToken = nameToken
    End Sub

End Class
