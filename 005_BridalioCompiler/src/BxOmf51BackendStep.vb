#Region "Imports"

Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.AST
Imports Bridalio.Shared.Text

Imports Bridalio.Shared.Text.Formatting
Imports System.ComponentModel

#End Region

Friend MustInherit Class BxOmf51BackendStep
    Inherits [Shared].BxAction

#Region "Auto-properties"

Public ReadOnly Property Backend As BxOmf51Backend

#End Region

#Region "Overriden methods from IBxAction"
    Public Overrides Function Clone() As [Shared].IBxAction
        ' Cloning returns the same instance, so any state a step keeps is shared and must be
        ' reset in Execute.
        Return Me
    End Function
#End Region

#Region "Constructor(s)"

Public Sub New(ByVal backend As BxOmf51Backend)
        MyBase.New()
        ' Every step needs the backend to reach the AST and the module being built.
        If backend Is Nothing Then Throw New ArgumentNullException("backend")
        Me.Backend = backend
End Sub

#End Region

End Class
