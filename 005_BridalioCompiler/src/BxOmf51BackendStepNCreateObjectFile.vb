#Region "Imports"

Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes

#End Region

''' <summary>
''' The last backend step: writes the finished module to the output path as an OMF-51 object
''' file.
''' </summary>
Friend Class BxOmf51BackendStepNCreateObjectFile
    Inherits BxOmf51BackendStep

    Public Sub New(ByVal backend As BxOmf51Backend)
        MyBase.New(backend)
    End Sub

    Public Overrides Sub Execute()
        Using writer As New OMF51Writer(Backend.OutputPath)
            writer.BeginOmf51Document()
            writer.SerializeOmfNode(Backend.OMF)
            writer.EndOmf51Document()
        End Using
    End Sub

End Class
