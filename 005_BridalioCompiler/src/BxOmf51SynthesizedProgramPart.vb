Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.MCS51
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Shared.Text

''' <summary>
''' What the synthesizers produce for one function: its code, the fixups and code lookup lines
''' in it, its local variables (laid out one after another in the function's data segment), the
''' labels and gotos to resolve. Segment ids are placeholders: 0 (code lookup) and 1 (fixups,
''' symbols) stand for the function's own segments until the backend creates them.
''' </summary>
Friend Class BxOmf51SynthesizedProgramPart

    Private ReadOnly m_module As Omf51Module
    Private ReadOnly m_codeWriter As New µ51CodeWriter
    Private ReadOnly m_codeLookup As BxOmf51CodeLookup
    Private ReadOnly m_fixes As New Omf51Fixup
    Private ReadOnly m_localSymbols As BxOmf51LocalSymbols
    Private ReadOnly m_gotoAndLabel As New BxOmf51GotoAndLabel

    Public Sub New(ByVal omf As Omf51Module)
        If omf Is Nothing Then Throw New ArgumentNullException("omf")
        m_module = omf
        m_codeLookup = New BxOmf51CodeLookup(omf.FileLookup)
        m_localSymbols = New BxOmf51LocalSymbols(Me)
    End Sub

    ''' <summary>
    ''' The segment id placeholder of the code lookup lines this part adds (its code segment).
    ''' </summary>
    Public ReadOnly Property ID() As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property [Module]() As Omf51Module
        Get
            Return m_module
        End Get
    End Property

    Public ReadOnly Property CodeWriter() As µ51CodeWriter
        Get
            Return m_codeWriter
        End Get
    End Property

    Public ReadOnly Property CodeLookup() As BxOmf51CodeLookup
        Get
            Return m_codeLookup
        End Get
    End Property

    Public ReadOnly Property FileLookup() As BxOmf51FileLookup
        Get
            Return m_module.FileLookup
        End Get
    End Property

    Public ReadOnly Property Fixes() As Omf51Fixup
        Get
            Return m_fixes
        End Get
    End Property

    ''' <summary>
    ''' The module's external symbols, so every function of a module shares one EXT ID per name.
    ''' </summary>
    Public ReadOnly Property ExternSymbols() As Omf51ExternSymbols
        Get
            Return m_module.ExternSymbols
        End Get
    End Property

    Public ReadOnly Property LocalSymbols() As BxOmf51LocalSymbols
        Get
            Return m_localSymbols
        End Get
    End Property

    Public ReadOnly Property GotoAndLabel() As BxOmf51GotoAndLabel
        Get
            Return m_gotoAndLabel
        End Get
    End Property

    ''' <summary>
    ''' The size of the local variables so far, which is the offset of the next one.
    ''' </summary>
    Public Property DataSegmentPointer As Integer

    ''' <summary>
    ''' The id the function's data segment will get; fixups on local variables refer to it.
    ''' </summary>
    Public Property DataSegmentID As Integer

    ''' <summary>
    ''' Records that the code from the current offset on comes from the given source span.
    ''' </summary>
    Public Sub AddDebuggerCodePosition(ByVal span As BxRawTextSpan)
        m_codeLookup.Add(ID, m_codeWriter.Offset, span)
    End Sub

End Class

''' <summary>
''' The local variables of a function; each one added gets the next offset in the function's data
''' segment and takes as many bytes as its type.
''' </summary>
Friend Class BxOmf51LocalSymbols
    Inherits List(Of BxOmf51DebugSymbol)

    Private ReadOnly m_owner As BxOmf51SynthesizedProgramPart

    Public Sub New(ByVal owner As BxOmf51SynthesizedProgramPart)
        m_owner = owner
    End Sub

    Public Shared Function SizeOf(ByVal typeIndex As DebugType) As Integer
        Select Case typeIndex
            Case DebugType.Bit, DebugType.Int8, DebugType.Uint8
                Return 1
            Case DebugType.Int16, DebugType.Uint16
                Return 2
            Case Else
                Return 0
        End Select
    End Function

    Public Overloads Sub Add(ByVal symbol As BxOmf51DebugSymbol)
        symbol.Offset = m_owner.DataSegmentPointer
        m_owner.DataSegmentPointer += SizeOf(symbol.TypeIndex)
        MyBase.Add(symbol)
    End Sub

    ''' <summary>
    ''' The latest local variable of that name, or Nothing.
    ''' </summary>
    Public Function Find(ByVal name As String) As BxOmf51DebugSymbol
        For i As Integer = Count - 1 To 0 Step -1
            If Me(i).Name = name Then Return Me(i)
        Next
        Return Nothing
    End Function

End Class

''' <summary>
''' The labels of a function (name to code offset) and the gotos that jump to them.
''' </summary>
Friend Class BxOmf51GotoAndLabel

    Private ReadOnly m_labels As New BxOmf51LabelTable
    Private ReadOnly m_gotos As New List(Of GotoFixup)

    Public ReadOnly Property Label() As BxOmf51LabelTable
        Get
            Return m_labels
        End Get
    End Property

    Public ReadOnly Property GotoList() As List(Of GotoFixup)
        Get
            Return m_gotos
        End Get
    End Property

End Class

Friend Class BxOmf51LabelTable
    Inherits Dictionary(Of String, Integer)

    Public Overloads Sub Add(ByVal identifier As BxToken, ByVal offset As Integer)
        If ContainsKey(identifier.Text) Then
            BxCompiler.AddError(BxErrorID.DuplicateLabelError, identifier)
        Else
            MyBase.Add(identifier.Text, offset)
        End If
    End Sub

End Class

''' <summary>
''' A goto whose LJMP at CodeOffset still has to get the offset of its label.
''' </summary>
Friend Class GotoFixup

    Public ReadOnly Property Statement As BxAstGotoStatement
    Public ReadOnly Property CodeOffset As Integer

    Public Sub New(ByVal statement As BxAstGotoStatement, ByVal codeOffset As Integer)
        Me.Statement = statement
        Me.CodeOffset = codeOffset
    End Sub

End Class
