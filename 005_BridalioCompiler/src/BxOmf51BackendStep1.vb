#Region "Imports"

Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.AST
Imports Bridalio.Shared.Text

Imports Bridalio.Shared.Text.Formatting

#End Region

Friend Class BxOmf51BackendStep1
    Inherits BxOmf51BackendStep

#Region "Constructor(s)"

    Public Sub New(ByVal backend As BxOmf51Backend)
        MyBase.New(backend)
    End Sub

#End Region

#Region "Methods and functions"

#Region "Executive workers"
    ''' <summary>
    ''' The primary goal is to register the source file name of the compilation unit in the OMF file lookup list.
    ''' </summary>
    Public Overrides Sub Execute()
        'add file lookup item
        Backend.OMF.FileLookup.Add(Backend.AST.PathToSourceFile)
    End Sub

#End Region

#End Region

End Class
