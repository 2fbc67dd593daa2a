Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.Omf51
Imports System.IO
Imports System.Text

Namespace AST
    Public Class BxAstTranslationUnit
        Inherits BxAstNode

        Private Shared m_dummy As BxAstTranslationUnit

#Region "Properties"
        ''' <summary>
        ''' Created on the first call and reused afterwards, so every caller shares one instance and
        ''' anything attached to it is seen by all of them.
        ''' </summary>
        Public Shared Function GetDummy() As BxAstTranslationUnit
            If m_dummy Is Nothing Then
                m_dummy = New BxAstTranslationUnit(String.Empty)
            End If

            Return m_dummy
        End Function

        ''' <summary>
        ''' This forwards to the base property, so both names read and write the same value.
        ''' </summary>
        Public Shadows Property Name As String
            Get
                Return MyBase.Name
            End Get
            Set(value As String)
                MyBase.Name = value
            End Set
        End Property

        Public ReadOnly Property PathToSourceFile As String
            Get
                Return Me.m_pathToSourceFile
            End Get
        End Property

        ''' <summary>
        ''' Every call reads the file system again. FileInfo.Length throws FileNotFoundException if
        ''' the source file no longer exists, so the tooltip then fails instead of showing partial
        ''' data.
        ''' </summary>
        Public Overrides ReadOnly Property Quickinfo As String
            Get
                Dim infoBuilder As New StringBuilder
                Dim fi As FileInfo

                infoBuilder.AppendLine(SR.TranslationunitQuickinfoName + Name)
                infoBuilder.AppendLine(SR.TranslationunitQuickinfoPath + Me.PathToSourceFile)

                fi = New FileInfo(Me.PathToSourceFile)

                infoBuilder.AppendLine(SR.TranslationunitQuickinfoDate + fi.LastWriteTime.ToShortDateString + SR.TranslationunitQuickinfoTime + fi.LastWriteTime.ToLongTimeString)
                infoBuilder.AppendLine(SR.TranslationunitQuickinfoFilesize + fi.Length.ToString(SR.TranslationunitQuickinfoFilesizeUnit) + SR.TranslationunitQuickinfoFilesizeSuffix)

                infoBuilder.AppendLine(SR.TranslationunitQuickinfoPubSymbols & Me.PublicDebugSymbols.Count)

                infoBuilder.AppendLine(SR.TranslationunitQuickinfoTypedefs & Me.TypeDefinitions.Descriptors.Count)
                infoBuilder.AppendLine(SR.TranslationunitQuickinfoLineNumbers & Me.LineNumbers.SubNodes.Count)

                Return infoBuilder.ToString
            End Get
        End Property

#End Region

        Friend ReadOnly Property TypeDefinitions As Omf51.Nodes.KeilOmf51TypeDefinition
            Get
                Return Me.m_typedefs
            End Get
        End Property

        Friend ReadOnly Property PublicDebugSymbols As Omf51.Nodes.Omf51Debug
            Get
                Return Me.m_publics
            End Get
        End Property

#Region "Private Members"

        Private m_pathToSourceFile As String
        Private m_publics As New Omf51.Nodes.Omf51Debug(Omf51DebugTyp.BL51OmfDefinitions)
        Friend LineNumbers As New Omf51.Nodes.Omf51Debug(Omf51DebugTyp.Omf51LineNumbers)

        Private m_typedefs As New KeilOmf51TypeDefinition(0L)

#End Region

#Region "Construction"

        ''' <summary>
        ''' A path of Nothing throws ArgumentNullException and an empty path throws
        ''' ArgumentOutOfRangeException. Name is the file name without its extension, for example
        ''' "src\main.c" gives "main".
        ''' </summary>
        Public Sub New(ByVal filePath As String)

            If filePath Is Nothing Then
                Throw New ArgumentNullException(SR.TranslationUnitFullpathIsNothing)
            End If
            If filePath.Length = 0 Then
                Throw New ArgumentOutOfRangeException(SR.TranslationUnitFullpathIsEmpty)
            End If

            Me.m_pathToSourceFile = filePath
            Me.Name = Path.GetFileNameWithoutExtension(filePath)
        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Only direct children are returned, in source order; the array is empty when there are
        ''' none.
        ''' </summary>
        Public Function GetFunctions() As BxAstFunctionDefinition()

            Return Me.Subnodes.GetTypedSubnodeList(Of BxAstFunctionDefinition).ToArray

        End Function

        Public Function GetDeclarations() As BxAstDeclaration()

            Return Me.Subnodes.GetTypedSubnodeList(Of BxAstDeclaration).ToArray

        End Function

        ''' <summary>
        ''' Only direct children are visited, in source order. A Nothing action skips its kind of
        ''' node, and nodes of any other type are ignored.
        ''' </summary>
        Public Sub Iterate(funcAction As Action(Of BxAstFunctionDefinition), declAction As Action(Of BxAstDeclaration))
            Dim func As BxAstFunctionDefinition
            Dim decl As BxAstDeclaration

            For Each node As BxAstNode In Me.Subnodes
                func = TryCast(node, BxAstFunctionDefinition)
                If func IsNot Nothing AndAlso funcAction IsNot Nothing Then
                    funcAction(func)
                Else
                    decl = TryCast(node, BxAstDeclaration)
                    If decl IsNot Nothing AndAlso declAction IsNot Nothing Then
                        declAction(decl)
                    End If

                End If
            Next

        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' A declaration rule can yield several declarations, and all of them are appended in the
        ''' order they are returned; any rule index other than 241 or 242 throws
        ''' NotSupportedException.
        ''' </summary>
        Private Sub Visit_translation_unit(e As Parser.CalleVioReduction)

            Select Case e.ReducedRule.TableIndex
                Case RuleConstants.Rule_Externaldeclaration2 'Dclr
                    Dim dclr As Parser.CalleVioReduction

                    dclr = e.Tokens(0).Reduction

                    Me.Subnodes.AddRange(BxAstHilfsfunktionen.GetAllDeclarations(dclr))

                Case RuleConstants.Rule_Externaldeclaration 'function definition
                    Dim fct As New BxAstFunctionDefinition
                    Dim fctdef As Parser.CalleVioReduction

                    ' The function is added before Initialize so that its Parent is already this
                    ' unit while it initializes, because the collection sets Parent on insert;
                    ' TranslationUnit and DoSymbolLookup called from inside it then reach this
                    ' unit.
                    Me.Subnodes.Add(fct)
                    fctdef = e.Tokens(0).Reduction

                    fct.Initialize(fctdef)

                Case Else
                    Throw New NotSupportedException
            End Select

        End Sub

        ''' <summary>
        ''' The translation_unit rule is left-recursive, so the left part is visited into Me first
        ''' and the last external declaration is appended afterwards; this keeps Subnodes in source
        ''' order.
        ''' </summary>
        Protected Overrides Sub Visit(node As Parser.CalleVioReduction)

            Select Case node.ReducedRule.TableIndex

                Case RuleConstants.Rule_Translationunit 'external_declaration
                    Visit_translation_unit(node.Tokens(0).Reduction)

                Case RuleConstants.Rule_Translationunit2 'translation_unit
                    'translation_unit external_declaration 
                    node.Tokens(0).Reduction.Visit(Me)
                    Visit_translation_unit(node.Tokens(1).Reduction)

                Case Else
                    Throw New NotSupportedException

            End Select

        End Sub

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

#End Region

    End Class

End Namespace
