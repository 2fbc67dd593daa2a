Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.Omf51
#If LOG_CODE_GEN Then
Imports Bridalio.Compiler.Omf51.Diagnostics
#End If
Imports System.Reflection

Namespace AST
    Partial Public MustInherit Class BxAstNode

#Region "TranslationUnit lookup"
        ''' <summary>
        ''' Walks up the Parent chain until a translation unit is found. A detached node yields
        ''' Nothing, except while parsing, when the shared dummy is returned instead.
        ''' </summary>
        Public ReadOnly Property TranslationUnit() As BxAstTranslationUnit
            Get
                Dim result As BxAstTranslationUnit = Nothing

                Dim candidate As BxAstTranslationUnit
                Dim done As Boolean
                Dim kandidat As BxAstNode = Me

                While Not done

                    candidate = TryCast(kandidat, BxAstTranslationUnit)
                    If candidate IsNot Nothing Then
                        result = candidate
                        done = True
                    Else
                        ' The walk went past the root without finding a translation unit.
                        If kandidat Is Nothing Then
                            done = True
                        Else
                            kandidat = kandidat.Parent
                        End If
                    End If

                End While

                If result Is Nothing AndAlso BxCompiler.Singleton.IsParsing Then
                    result = BxAstTranslationUnit.GetDummy()
                End If

                Return result
            End Get
        End Property

#End Region

#Region "Virtual Stuff"


        ''' <summary>
        ''' This recurses through the whole subtree, so the recursion depth equals the tree depth.
        ''' </summary>
        Public Overridable Function ToTreeNode() As System.Windows.Forms.TreeNode

            Dim treeNode As New System.Windows.Forms.TreeNode(Me.ToString)

            For Each node As BxAstNode In Me.Subnodes
                treeNode.Nodes.Add(node.ToTreeNode)
            Next
            treeNode.ToolTipText = Me.Quickinfo
            Return treeNode
        End Function

#Region "Expressions"

#Region "ConstexprBase"

        Public Sub Synthesize(ByVal synthesizer As IAstSynthesizer)
            synthesizer.Synthesize()
        End Sub

#End Region


#End Region

#End Region

#Region "SymbolLookup"

        Public Function DoSymbolLookup() As Symbol

        End Function

        ''' <summary>
        ''' Searches backward from this node's own position among its siblings, so only declarations
        ''' at or before it match, and then recurses into the parent; the nearest enclosing scope
        ''' wins. String.Equals compares ordinally and is case-sensitive.
        ''' </summary>
        Public Function DoSymbolLookup(name As String) As BxAstDeclarationBase
            Dim fDefinition As BxAstFunctionDefinition
            Dim result As BxAstDeclarationBase = Nothing

            fDefinition = TryCast(Me, BxAstFunctionDefinition)
            If fDefinition IsNot Nothing AndAlso _
            fDefinition.TypeInfo IsNot Nothing AndAlso fDefinition.TypeInfo.Parameter IsNot Nothing AndAlso _
            fDefinition.TypeInfo.Parameter.Count > 0 Then

                Dim i As Int32 = 0
                Dim parameters As BxFunctionParameterList = fDefinition.TypeInfo.Parameter
            End If

            If result Is Nothing AndAlso Me.Parent IsNot Nothing Then

                Dim idx As Int32 = Parent.Subnodes.IndexOf(Me)
                Dim declarationNode As BxAstDeclaration
                Dim functionDeclarationNode As BxAstFunctionDefinition

                ' A node missing from its parent's list (-1) is being built as the parent's next
                ' node (an expression statement looks up its names before its block adds it), so
                ' every node of the list precedes it.
                If idx < 0 Then idx = Parent.Subnodes.Count - 1
                If idx >= 0 Then

                    While (result Is Nothing AndAlso idx >= 0)
                        declarationNode = TryCast(Parent.Subnodes(idx), BxAstDeclaration)
                        If declarationNode IsNot Nothing AndAlso declarationNode.Name.Equals(name) Then
                            result = declarationNode
                        Else
                            functionDeclarationNode = TryCast(Parent.Subnodes(idx), BxAstFunctionDefinition)
                            If functionDeclarationNode IsNot Nothing AndAlso functionDeclarationNode.Name.Equals(name) Then
                                result = functionDeclarationNode
                            End If
                        End If
                        idx -= 1
                    End While
                End If
                If result Is Nothing Then
                    result = Me.Parent.DoSymbolLookup(name)
                End If

            ElseIf TypeOf Me Is BxAstTranslationUnit Then
                Dim i As Int32 = 0
                Dim declarationNode As BxAstDeclaration

                While i < Me.Subnodes.Count AndAlso result Is Nothing
                    declarationNode = TryCast(Me.Subnodes(i), BxAstDeclaration)
                    If declarationNode IsNot Nothing AndAlso declarationNode.Name.Equals(name) Then
                        result = declarationNode
                    End If

                    i += 1
                End While
            End If

            Return result
        End Function

#End Region

    End Class
End Namespace
