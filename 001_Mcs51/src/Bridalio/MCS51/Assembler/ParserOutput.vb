Imports System.Collections.ObjectModel
Imports Bridalio.Parser
Imports Bridalio.Shared.Text

Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' What BxMCS51Parser hands to the code generator: the statement tokens, the symbol table,
    ''' the errors so far and the source they came from.
    ''' </summary>
    Public Class ParserOutput

        Public Sub New(ByVal aMainFilePath As String, ByVal anErrorList As BxAssemblerErrorList, ByVal aSymbolTable As Hashtable, ByVal aFlatenTree As Collection(Of NonterminalToken), ByVal aSource As String, ByVal anIdentifierList As Dictionary(Of String, BxRawTextPosition), ByVal anOverwrittenCycleTimes As Dictionary(Of Integer, Integer), ByVal aPreOutput As PreprocessorOutput)
            MainFilePath = aMainFilePath
            ErrorList = anErrorList
            Symboltable = aSymbolTable
            FlatenTree = aFlatenTree
            SourceFile = aSource
            IdentifierAfterCheckList = anIdentifierList
            OverwrittenCycleTimes = anOverwrittenCycleTimes
            PreOutput = aPreOutput
        End Sub

        ''' <summary>Full path of the main source file.</summary>
        Public ReadOnly Property MainFilePath As String

        <CLSCompliant(False)>
        Public ReadOnly Property ErrorList As BxAssemblerErrorList

        ''' <summary>Symbols by upper-case name; the code generator adds the labels.</summary>
        Public ReadOnly Property Symboltable As Hashtable

        ''' <summary>The statement tokens in the order the parser reduced them.</summary>
        Public ReadOnly Property FlatenTree As Collection(Of NonterminalToken)

        ''' <summary>The preprocessed source text that was parsed.</summary>
        Public ReadOnly Property SourceFile As String

        ''' <summary>Every identifier used, with the place of its first use; checked against the symbol table after code generation.</summary>
        Public ReadOnly Property IdentifierAfterCheckList As Dictionary(Of String, BxRawTextPosition)

        ''' <summary>Cycle times set in the source, by opcode.</summary>
        Public ReadOnly Property OverwrittenCycleTimes As Dictionary(Of Integer, Integer)

        Public ReadOnly Property PreOutput As PreprocessorOutput

    End Class

End Namespace
