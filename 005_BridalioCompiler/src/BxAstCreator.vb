Imports Bridalio.Compiler.Parser

''' <summary>
''' Liest den Parsebaum und erstellt einen Abstrakten Grammatikbaum.
''' </summary>
Public Class BxAstCreator
  Implements IBxParseTreeVisitor

#Region "Felder"
  Private m_TranslationUnit As Bridalio.Compiler.AST.BxAstTranslationUnit
  Private m_FilePath As String
#End Region

#Region "Konstruktoren"
  Public Sub New(ByVal filePath As String)
    Me.m_FilePath = filePath
  End Sub
#End Region

#Region "Eigenschaften"
  Friend ReadOnly Property TranslationUnit() As Bridalio.Compiler.AST.BxAstTranslationUnit
    <System.Diagnostics.DebuggerStepThrough()> _
    Get
      Return Me.m_TranslationUnit
    End Get
  End Property
#End Region

#Region "Methoden"
  ''' <summary>
  ''' Only the root rules are handled here, and each of them replaces any earlier translation
  ''' unit. Every other reduction that reaches this visitor is reported as a syntax error.
  ''' </summary>
  Private Sub Visit(ByVal node As CalleVioReduction) Implements Parser.IBxParseTreeVisitor.Visit
    Select Case node.ReducedRule.TableIndex
      Case RuleConstants.Rule_Translation '[0] <translation_unit> ::= <external_reduction_content>
        'external_reduction_content
        Me.m_TranslationUnit = New AST.BxAstTranslationUnit(Me.m_FilePath)
        If node.Tokens.Count > 0 Then
          node.Tokens(0).Reduction.Visit(Me.m_TranslationUnit)
        End If

      Case RuleConstants.Rule_Translation2
        '[1] <translation_unit>                  ::=
        Me.m_TranslationUnit = New AST.BxAstTranslationUnit(Me.m_FilePath)

      Case RuleConstants.Rule_Assignmentexpression '[28]  Fehler
        BxCompiler.AddError(BxErrorID.SyntaxError, Nothing)

      Case Else
        'Fehler behandeln
        Dim Tokens As List(Of BxToken) = node.GetBxTokens()
        Dim RefToken As BxToken = Nothing
        ' The tokens are sorted by their own ordering and the first one marks the error. With no
        ' tokens the error has no position.
        Tokens.Sort()
        If Tokens.Count > 0 Then
          RefToken = Tokens(0)
        End If
        BxCompiler.AddError(BxErrorID.SyntaxError, RefToken)
    End Select
  End Sub
#End Region

End Class
