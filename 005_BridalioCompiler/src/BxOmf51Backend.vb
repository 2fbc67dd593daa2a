#Region "Imports"


Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.AST
Imports Bridalio.Shared.Text

Imports Bridalio.Shared.Text.Formatting
Imports System.ComponentModel

#End Region

Friend Class BxOmf51Backend
    Implements IBxCompilerBackend

#Region "Member- & auto-properties"

    Public ReadOnly Property AST As BxAstTranslationUnit
    Public ReadOnly Property OutputPath As String
    Public ReadOnly Property OMF As Omf51Module

    <EditorBrowsable(EditorBrowsableState.Never)>
    Private mProcessTimeSpan As TimeSpan

    Public ReadOnly Property ProcessTimeSpan As TimeSpan Implements IBxCompilerBackend.ProcessTimeSpan
        <DebuggerStepThrough()>
        Get
            Return mProcessTimeSpan
        End Get
    End Property

    Private mStepList As BxOmf51BackendSteplist

#End Region

#Region "Constructor(s)"

    Public Sub New()
        ' The step list is built once and reused by every CreateOutput call on this instance.
        mStepList = New BxOmf51BackendSteplist(Me)
    End Sub

#End Region

#Region "IBxCompilerBackend implementation"
    ''' <summary>
    ''' This method will convert a complete AST tree (produced from a translation unit) into the specified runtime environment
    ''' </summary>
    ''' <param name="unit">The source unit</param>
    ''' <param name="outputPath"></param>
    Public Sub CreateOutput(ByVal unit As BxAstTranslationUnit, ByVal outputPath As String) Implements IBxCompilerBackend.CreateOutput
        ' Only the unit is checked; the output path is stored as given, and a failed check
        ' leaves the previous AST and module untouched.
        If unit Is Nothing Then Throw New ArgumentNullException("unit")

        Dim starttime As Date = Now()

        ' These are read by the steps during Execute, so they must be assigned before the step
        ' list runs.
        _AST = unit
        _OutputPath = outputPath

        'create OMF module
        _OMF = New Omf51Module(Omf51Creator.Bridalio, unit.Name, Nothing, Nothing)

        'launch different parts of processing
        Try
            mStepList.Execute()
        Finally
            ' Timing sits in Finally so ProcessTimeSpan is updated even when a step throws.
            mProcessTimeSpan = Now().Subtract(starttime)
        End Try
    End Sub
#End Region

End Class
