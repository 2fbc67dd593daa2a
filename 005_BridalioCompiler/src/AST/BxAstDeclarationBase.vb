Imports Bridalio.Compiler.MCS51
Imports Bridalio.Compiler.MCS51.µ51CodeWriter

Namespace AST
  ''' <summary>
  ''' Basisklasse aller Typdeklarationen.
  ''' </summary>
  Public MustInherit Class BxAstDeclarationBase
    Inherits BxAstNode

#Region "Felder"
    Private m_CodeWriter As µ51CodeWriter
    ''' <summary>
    ''' Collects the qualifiers, storage classes, specifiers and inline token found while a subclass
    ''' visits its reduction. Derived properties such as IsTypedef read from it.
    ''' </summary>
    Protected TypeDataSafe As New BxASTTypeDataSafe()
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Ruft den Namen oder den Namenstoken dieser Deklaration ab.
    ''' </summary>
    Public MustOverride ReadOnly Property DeclaredNameToken() As BxToken
    ''' <summary>
    ''' Ruft die Typinformation ab.
    ''' </summary>
    ''' <returns>Typdeklaration oder -definition (bei struct, union,
    ''' enum).</returns>
    Public MustOverride ReadOnly Property TypeInformation() As BxTypeNode

    Friend Property MCS51Code() As µ51CodeWriter
      Get
        Return m_CodeWriter
      End Get
      Set(ByVal value As µ51CodeWriter)
        m_CodeWriter = value
      End Set
    End Property

    ''' <summary>
    ''' Ruft ab oder legt fest, ob es sich um eine Typdefinition des C-Pro-
    ''' grammes handelt.
    ''' </summary>
    Public Overridable ReadOnly Property IsTypedef() As Boolean
      Get
        ' This is read from the collected specifier data, so it only has meaning once the subclass
        ' has visited its declaration specifiers.
        Return Me.TypeDataSafe.IsTypedef
      End Get
    End Property
#End Region

  End Class
End Namespace
