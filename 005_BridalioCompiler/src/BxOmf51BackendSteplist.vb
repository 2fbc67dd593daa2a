#Region "Imports"

Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.AST
Imports Bridalio.Shared.Text

Imports Bridalio.Shared.Text.Formatting

#End Region

Friend Class BxOmf51BackendSteplist
    Inherits [Shared].BxActionGroup

#Region "Member- & auto-properties"

    Private mOwner As BxOmf51Backend

#End Region

#Region "Constructor(s)"

    Public Sub New(ByVal owner As BxOmf51Backend)
        MyBase.New()
        If owner Is Nothing Then Throw New ArgumentNullException("owner")
        Me.mOwner = owner

        ' Step 1 runs first so the source file is in the file lookup before Step 2 adds
        ' function file paths, and the object file step runs last on the finished module.
        MyBase.Add(New BxOmf51BackendStep1(mOwner))
        MyBase.Add(New BxOmf51BackendStep2(mOwner))
        MyBase.Add(New BxOmf51BackendStepNCreateObjectFile(mOwner))

    End Sub
#End Region

End Class
