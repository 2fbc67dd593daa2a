' Stand-in for the language side of the ActiproSoftware.SyntaxEditor editor control: a language
' cuts the text into tokens by its lexical patterns (regular expressions, each with the style its
' text is drawn in), and its semantic parser turns the tokens into outlining nodes, which can be
' collapsed (their text is then shown as the node's collapsed text) and expanded. Written from what
' the IDE calls; the real product is not served.
Imports System.Text.RegularExpressions

Namespace ActiproSoftware.SyntaxEditor

    ''' <summary>A piece of text that one lexical pattern matched.</summary>
    Public Class Token
        Private ReadOnly myKey As String
        Private ReadOnly myStart As Integer
        Private ReadOnly myLength As Integer

        Friend Sub New(ByVal key As String, ByVal startOffset As Integer, ByVal length As Integer)
            myKey = key
            myStart = startOffset
            myLength = length
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return myKey
            End Get
        End Property

        Friend ReadOnly Property StartOffset As Integer
            Get
                Return myStart
            End Get
        End Property

        Friend ReadOnly Property EndOffset As Integer
            Get
                Return myStart + myLength
            End Get
        End Property
    End Class

    ''' <summary>The tokens of a document in the order of their offsets.</summary>
    Public Class TokenCollection
        Private ReadOnly myTokens As List(Of Token)

        Friend Sub New(ByVal tokens As List(Of Token))
            myTokens = tokens
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Token
            Get
                Return myTokens(index)
            End Get
        End Property

        ''' <summary>Index of the token that holds offset, or -1 where no token is.</summary>
        Public Function IndexOf(ByVal offset As Integer) As Integer
            Dim lo As Integer = 0
            Dim hi As Integer = myTokens.Count - 1
            While lo <= hi
                Dim middle As Integer = (lo + hi) \ 2
                Dim t As Token = myTokens(middle)
                If offset < t.StartOffset Then
                    hi = middle - 1
                ElseIf offset >= t.EndOffset Then
                    lo = middle + 1
                Else
                    Return middle
                End If
            End While
            Return -1
        End Function

        Friend ReadOnly Property List As List(Of Token)
            Get
                Return myTokens
            End Get
        End Property
    End Class

    ''' <summary>The tokens of a document read one after the other.</summary>
    Public Class TokenStream
        Private ReadOnly myTokens As List(Of Token)
        Friend Position As Integer

        Friend Sub New(ByVal tokens As List(Of Token))
            myTokens = tokens
        End Sub

        ''' <summary>The current token, without moving on.</summary>
        Public Function Peek() As Token
            Return myTokens(Position)
        End Function
    End Class

    ''' <summary>What a token does to the outlining.</summary>
    Public Enum OutliningNodeAction
        None
        ''' <summary>Opens a node with the outlining key.</summary>
        Start
        ''' <summary>Closes the innermost open node with the outlining key.</summary>
        [End]
    End Enum

    ''' <summary>How a semantic parser gives its outlining.</summary>
    Public Enum AutomaticOutliningSupportType
        ''' <summary>By the outlining action of each token (GetTokenOutliningAction).</summary>
        TokenParsing = 0
    End Enum

    ''' <summary>
    ''' A foldable span: from its start token to the end of its end token. Collapsed, everything
    ''' behind its first line is shown as its collapsed text.
    ''' </summary>
    Public Class OutliningNode
        Private ReadOnly myDocument As Document
        Private ReadOnly myKey As String
        Private ReadOnly myStart As Integer
        Friend myEnd As Integer
        Friend myCollapsed As Boolean
        Friend ReadOnly Children As New List(Of OutliningNode)
        Friend Parent As OutliningNode

        Friend Sub New(ByVal document As Document, ByVal key As String, ByVal startOffset As Integer)
            myDocument = document
            myKey = key
            myStart = startOffset
        End Sub

        Public ReadOnly Property Document As Document
            Get
                Return myDocument
            End Get
        End Property

        Friend ReadOnly Property Key As String
            Get
                Return myKey
            End Get
        End Property

        Public ReadOnly Property StartOffset As Integer
            Get
                Return myStart
            End Get
        End Property

        Friend ReadOnly Property EndOffset As Integer
            Get
                Return myEnd
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return myDocument.Text.Substring(myStart, myEnd - myStart)
            End Get
        End Property

        ''' <summary>What a collapsed node shows instead of its hidden lines.</summary>
        Public Property CollapsedText As String = "..."

        ''' <summary>Where the hidden part starts: the end of the node's first line.</summary>
        Friend ReadOnly Property HiddenStart As Integer
            Get
                Dim lf As Integer = myDocument.Text.IndexOf(ControlChars.Lf, myStart)
                Return If(lf < 0 OrElse lf > myEnd, myEnd, lf)
            End Get
        End Property

        ''' <summary>A node on a single line has nothing to hide.</summary>
        Friend ReadOnly Property CanCollapse As Boolean
            Get
                Return HiddenStart < myEnd
            End Get
        End Property

        ''' <summary>Collapses every node below this one whose key is key.</summary>
        Public Sub CollapseDescendants(ByVal key As String)
            If SetDescendants(key, True) Then myDocument.OnOutliningChanged()
        End Sub

        ''' <summary>Collapses every node below this one.</summary>
        Public Sub CollapseDescendants()
            CollapseDescendants(Nothing)
        End Sub

        ''' <summary>Expands every node below this one.</summary>
        Public Sub ExpandDescendants()
            If SetDescendants(Nothing, False) Then myDocument.OnOutliningChanged()
        End Sub

        Private Function SetDescendants(ByVal key As String, ByVal collapsed As Boolean) As Boolean
            Dim changed As Boolean = False
            For Each child As OutliningNode In Children
                If (key Is Nothing OrElse child.Key = key) AndAlso child.myCollapsed <> collapsed AndAlso (child.CanCollapse OrElse Not collapsed) Then
                    child.myCollapsed = collapsed
                    changed = True
                End If
                changed = child.SetDescendants(key, collapsed) OrElse changed
            Next
            Return changed
        End Function
    End Class

    ''' <summary>The outlining nodes of a document below one root node.</summary>
    Public Class DocumentOutlining
        Private ReadOnly myDocument As Document
        Private myRoot As OutliningNode

        Friend Sub New(ByVal document As Document)
            myDocument = document
            myRoot = New OutliningNode(document, Nothing, 0)
        End Sub

        Public ReadOnly Property RootNode As OutliningNode
            Get
                Return myRoot
            End Get
        End Property

        ''' <summary>Key and start of every collapsed node.</summary>
        Friend Function GetCollapsedNodes() As List(Of KeyValuePair(Of String, Integer))
            Dim list As New List(Of KeyValuePair(Of String, Integer))
            Dim walk As Action(Of OutliningNode) = Nothing
            walk = Sub(node As OutliningNode)
                       For Each child As OutliningNode In node.Children
                           If child.myCollapsed Then list.Add(New KeyValuePair(Of String, Integer)(child.Key, child.StartOffset))
                           walk(child)
                       Next
                   End Sub
            walk(myRoot)
            Return list
        End Function

        ''' <summary>
        ''' Builds the nodes from the tokens by the parser's outlining actions: Start opens a node, End
        ''' closes the innermost open node with the same key (nodes opened inside it and not closed
        ''' are dropped, their closed children move up); nodes still open at the end are dropped.
        ''' Nodes found in kept are collapsed again, then the parser gives the collapsed texts and is
        ''' told of the modification.
        ''' </summary>
        Friend Sub Rebuild(ByVal parser As SemanticDefaultParser, ByVal kept As List(Of KeyValuePair(Of String, Integer)), ByVal modification As DocumentModification)
            myRoot = New OutliningNode(myDocument, Nothing, 0)
            myRoot.myEnd = myDocument.Text.Length
            If parser Is Nothing OrElse parser.AutomaticOutliningSupportType <> AutomaticOutliningSupportType.TokenParsing Then Return
            Dim tokens As List(Of Token) = myDocument.Tokens.List
            Dim stream As New TokenStream(tokens)
            Dim open As New List(Of OutliningNode)
            For i As Integer = 0 To tokens.Count - 1
                stream.Position = i
                Dim key As String = Nothing
                Dim action As OutliningNodeAction = OutliningNodeAction.None
                parser.GetTokenOutliningAction(stream, key, action)
                If action = OutliningNodeAction.Start Then
                    Dim node As New OutliningNode(myDocument, key, tokens(i).StartOffset)
                    node.Parent = If(open.Count > 0, open(open.Count - 1), myRoot)
                    open.Add(node)
                ElseIf action = OutliningNodeAction.End Then
                    Dim index As Integer = open.FindLastIndex(Function(n) n.Key = key)
                    If index >= 0 Then
                        For k As Integer = open.Count - 1 To index + 1 Step -1
                            Drop(open(k))
                            open.RemoveAt(k)
                        Next
                        Dim node As OutliningNode = open(index)
                        open.RemoveAt(index)
                        node.myEnd = tokens(i).EndOffset
                        node.Parent.Children.Add(node)
                    End If
                End If
            Next
            For k As Integer = open.Count - 1 To 0 Step -1
                Drop(open(k))
            Next
            Dim walk As Action(Of OutliningNode) = Nothing
            walk = Sub(node As OutliningNode)
                       node.Children.Sort(Function(a, b) a.StartOffset.CompareTo(b.StartOffset))
                       For Each child As OutliningNode In node.Children
                           If kept IsNot Nothing AndAlso kept.Contains(New KeyValuePair(Of String, Integer)(child.Key, child.StartOffset)) AndAlso child.CanCollapse Then child.myCollapsed = True
                           parser.SetOutliningNodeCollapsedText(child)
                           walk(child)
                       Next
                   End Sub
            walk(myRoot)
            parser.PostParse(myDocument, modification)
        End Sub

        ''' <summary>An unclosed node: its closed children go to its parent.</summary>
        Private Shared Sub Drop(ByVal node As OutliningNode)
            For Each child As OutliningNode In node.Children
                child.Parent = node.Parent
                node.Parent.Children.Add(child)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The base of a language's semantic parser: gives the outlining action of each token, the
    ''' collapsed text of each node, and is told after each change of the document.
    ''' </summary>
    Public Class SemanticDefaultParser

        Public Overridable ReadOnly Property AutomaticOutliningSupportType As AutomaticOutliningSupportType
            Get
                Return AutomaticOutliningSupportType.TokenParsing
            End Get
        End Property

        Public Overridable Sub GetTokenOutliningAction(ByVal tokenStream As TokenStream, ByRef outliningKey As String, ByRef tokenAction As OutliningNodeAction)
        End Sub

        Public Overridable Sub PostParse(ByVal document As Document, ByVal modification As DocumentModification)
        End Sub

        Public Overridable Sub SetOutliningNodeCollapsedText(ByVal node As OutliningNode)
        End Sub

    End Class

    ''' <summary>
    ''' A language: lexical patterns, each a regular expression (case-insensitive, ^ and $ at line
    ''' ends) with a token key and the style of its text, and the semantic parser. At each place the
    ''' first pattern added that matches there wins; text no pattern matches has no token. A pattern
    ''' must not match across a line end: after a change only the changed lines are cut anew.
    ''' </summary>
    Public Class SyntaxLanguage
        Private ReadOnly myKeys As New List(Of String)
        Private ReadOnly myPatterns As New List(Of String)
        Private ReadOnly myStyles As New Dictionary(Of String, HighlightingStyle)
        Private myRegex As Regex
        Private myGroups() As Integer

        Public Property SemanticParser As SemanticDefaultParser

        Public Sub AddTokenPattern(ByVal tokenKey As String, ByVal pattern As String, ByVal style As HighlightingStyle)
            myKeys.Add(tokenKey)
            myPatterns.Add(pattern)
            If style IsNot Nothing Then myStyles(tokenKey) = style
            myRegex = Nothing
        End Sub

        Friend Function GetStyle(ByVal tokenKey As String) As HighlightingStyle
            Dim style As HighlightingStyle = Nothing
            myStyles.TryGetValue(tokenKey, style)
            Return style
        End Function

        ''' <summary>The tokens that start from start up to end (a token ends on its own line).</summary>
        Friend Function Tokenize(ByVal text As String, ByVal start As Integer, ByVal [end] As Integer) As List(Of Token)
            Dim tokens As New List(Of Token)
            If myPatterns.Count = 0 OrElse start >= text.Length Then Return tokens
            If myRegex Is Nothing Then
                Dim parts As New List(Of String)
                For i As Integer = 0 To myPatterns.Count - 1
                    parts.Add("(?<t" & i & ">" & myPatterns(i) & ")")
                Next
                myRegex = New Regex(String.Join("|", parts), RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                ReDim myGroups(myPatterns.Count - 1)
                For i As Integer = 0 To myPatterns.Count - 1
                    myGroups(i) = myRegex.GroupNumberFromName("t" & i)
                Next
            End If
            Dim m As Match = myRegex.Match(text, start)
            While m.Success AndAlso m.Index < [end]
                If m.Length > 0 Then
                    For i As Integer = 0 To myGroups.Length - 1
                        If m.Groups(myGroups(i)).Success Then
                            tokens.Add(New Token(myKeys(i), m.Index, m.Length))
                            Exit For
                        End If
                    Next
                End If
                m = m.NextMatch()
            End While
            Return tokens
        End Function
    End Class

End Namespace
