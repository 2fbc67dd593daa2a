Imports System.Collections.Generic

Imports Bridalio.Compiler.AST

''' <summary>
''' Reports each named function whose name was already seen. The first definition stays in the
''' dictionary, so every later duplicate points back to that same position.
''' </summary>
Friend Class BxAstRedefinitionValidation
    Inherits BxAstValidation

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub ValidateAST(ByVal ast As Bridalio.Compiler.AST.BxAstTranslationUnit)
        Dim functions() As BxAstFunctionDefinition = ast.GetFunctions()
        Dim checkList As New Dictionary(Of String, BxAstFunctionDefinition)
        For Each fn As BxAstFunctionDefinition In functions
            ' Functions without a name are skipped and never collide with each other.
            If Not String.IsNullOrEmpty(fn.Name) Then
                If checkList.ContainsKey(fn.Name) Then
                    Dim precedingFunction As BxAstFunctionDefinition = checkList(fn.Name)
                    BxCompiler.AddError(String.Format("The instrinsic function '{0}' was redefined. The first definition was at {1}.", fn.Name, precedingFunction.DeclaredNameToken.Position.ToString([Shared].Text.BxRawTextStringFormat.None)), fn.DeclaredNameToken)
                Else
                    checkList.Add(fn.Name, fn)
                End If
            End If
        Next
    End Sub

End Class

Public MustInherit Class BxAstValidation

    Protected Sub New()
        MyBase.New()
    End Sub

    Public MustOverride Sub ValidateAST(ByVal ast As Bridalio.Compiler.AST.BxAstTranslationUnit)

    ''' <summary>
    ''' Runs every registered check against the singleton compiler's syntax tree. Nothing
    ''' happens when no tree has been built yet.
    ''' </summary>
    Public Shared Sub Validate()
        Dim checks As New List(Of BxAstValidation)
        checks.Add(New BxAstRedefinitionValidation())
        Dim current As BxCompiler = BxCompiler.Singleton
        If current.AbstractSyntaxTree IsNot Nothing Then
            For Each v As BxAstValidation In checks
                v.ValidateAST(current.AbstractSyntaxTree)
            Next
        End If
    End Sub

End Class
