#Region "Imports"

Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.AST
Imports Bridalio.Shared.Text

Imports Bridalio.Shared.Text.Formatting

#End Region

Friend Class BxOmf51BackendStep2
    Inherits BxOmf51BackendStep

#Region "Member- & auto-properties"

    ''' <summary>
    ''' Advances by one per public declaration, so it is also the final data segment size.
    ''' </summary>
    Private mGlobalSymbolAddress As Int32 'auto inc address pointer of symbols within data segment

    Private mSymbolStartAdress As Int32 'Start address of public symbols.

    Private mFileLookup As New BxOmf51FileLookup

#End Region

#Region "Constructor(s)"

    Public Sub New(ByVal backend As BxOmf51Backend)
        MyBase.New(backend)
    End Sub

#End Region

#Region "Methods and functions"

#Region "Executive workers"

    ''' <summary>
    ''' Only declarations with a name and a complete type become public data symbols; others are
    ''' skipped without an error.
    ''' </summary>
    Private Sub ProcessDeclaration(ByVal decl As BxAstDeclaration)

        Dim mod51 As Omf51Module = Backend.OMF

        'Catch public symbols -> declaration
        If decl.Name.Length > 0 Then

            'Compile only complete and named declarations; a function declaration is no data.
            If decl.TypeInformation.IsComplete() = True AndAlso Not decl.TypeInformation.IsFunction() Then

                'complete
                mod51.PublicSymbols.Add(New Omf51PublicSymbolItem(mSymbolStartAdress,
                                                                  mGlobalSymbolAddress,
                    False,
                                      True, False, Omf51RegisterBank.None, Omf51SymbolUsage.Data,
                                                                  decl.Name))

                'update next symbolstart
                mGlobalSymbolAddress += 1
            End If
        End If

        mod51 = Nothing
    End Sub

    Private Function CreateDataSegment(ByVal func As BxAstFunctionDefinition, synthesizedPart As BxOmf51SynthesizedProgramPart) As Omf51SegmentItem
        Dim result As New BxOmf51SegmentItem
        result.ID = Backend.OMF.Segments.GetFreeSegmentID()
        result.Name = func.Name
        result.SegmentTyp = Omf51SegmentTyp.Data
        result.Relocation = Omf51RelocationType.P
        result.MemoryTyp = Omf51SegmentMemoryType.Data
        result.SegmentScope = Omf51ScopeType.Local
        ' The size is the synthesized data pointer, so a function with 4 bytes of locals gets
        ' a 4-byte segment.
        result.Size = synthesizedPart.DataSegmentPointer
        result.Offset = 0
        result.AllowOverlaying = True
        result.OverlayRegisterBank = Omf51RegisterBank.None

        'Update dummy data (foreign id's for sublocation symbols)
        For Each sym As BxOmf51DebugSymbol In synthesizedPart.LocalSymbols
            ' Local data symbols and code lookup lines synthesized with ID 1 are rebound here
            ' to this segment's real ID.
            If sym.Info.Usage = Omf51SymbolUsage.Data AndAlso
                sym.ForeignID = 1 Then sym.ForeignID = result.ID 'Identifier 1 is used as placeholder for segment info
        Next

        'update dummy addresses in code fragment
        For Each line As BxOmf51CodeLookupItem In synthesizedPart.CodeLookup
            If line.SegmentID = 1 Then line.SegmentID = result.ID
        Next
        Return result
    End Function

    Private Function CreateCodeSegment(ByVal func As BxAstFunctionDefinition, synthesizedPart As BxOmf51SynthesizedProgramPart) As Omf51SegmentItem
        Dim result As New BxOmf51SegmentItem

        result.ID = Backend.OMF.Segments.GetFreeSegmentID
        result.SegmentScope = Omf51ScopeType.Local
        result.Name = func.Name
        result.MemoryTyp = Omf51SegmentMemoryType.Code
        result.SegmentTyp = Omf51SegmentTyp.Code
        result.Relocation = Omf51RelocationType.P

        result.Size = synthesizedPart.CodeWriter.Offset
        result.Offset = 0

        'update dummy segment ids in codefragment
        For Each fix As Omf51FixupItem In synthesizedPart.Fixes
            ' Segment fixups with ID 1 and lookup lines with segment 0 are rebound to the code
            ' segment's real ID.
            If fix.BlockID = Omf51BlockID.ASegment AndAlso fix.ID = 1 Then
                fix.ID = result.ID
            End If
        Next
        For Each line As BxOmf51CodeLookupItem In synthesizedPart.CodeLookup
            If line.SegmentID = 0 Then line.SegmentID = result.ID
        Next
        Return result
    End Function

    Private Sub DefineMainFunctionScope(ByVal func As BxAstFunctionDefinition, synthesizedPart As BxOmf51SynthesizedProgramPart, codeSegment As Omf51SegmentItem)

        Dim mod51 As Omf51Module = Backend.OMF

        'create public symbol for scoping of main function
        Dim scopingSymbol As New BxOmf51PublicSymbolItem
        scopingSymbol.ForeignID = codeSegment.ID
        scopingSymbol.IndirectlyCallable = False
        scopingSymbol.Kind = Omf51SymbolKind.Function
        scopingSymbol.Name = func.Name
        scopingSymbol.Offset = 0
        scopingSymbol.RegisterBankLimitation = False
        scopingSymbol.Usage = Omf51SymbolUsage.Code
        mod51.PublicSymbols.Add(scopingSymbol)

        'create debug symbol for scoping of main function
        Dim scopingDebugsymbol As New BxOmf51DebugSymbol
        With scopingDebugsymbol
            .ForeignID = codeSegment.ID
            .Offset = 0
            .Info.IsFunction = True
            .Name = func.Name
            .FileIndex = mod51.FileLookup.Add(func.Signature.Span.FilePath)
            .FileOffset = func.Signature.Span.Offset
            .LineNumber = func.Signature.Span.LineNumber
            .ColumnNumber = func.Signature.Span.ColumnNumber
            .SpanLength = func.Signature.Span.Length
        End With

        'add to db
        mod51.ModulScope.DebugSymbols.Add(scopingDebugsymbol)

        'finally define scope
        Dim functionscope As New Omf51Scope(scopingSymbol.Name, Omf51ScopeType.Local, 0)

        'add local symbols
        For Each sym As BxOmf51DebugSymbol In synthesizedPart.LocalSymbols
            ' Local symbols take the function's file index, replacing whatever the synthesizer
            ' set.
            sym.FileIndex = scopingDebugsymbol.FileIndex
            functionscope.DebugSymbols.Add(sym)
        Next

        'add scope to global module
        mod51.ModulScope.SubNodes.Add(functionscope)

        'add code and fixups to scope
        If synthesizedPart.CodeWriter.Offset > 0 Then

            Dim FunctionCode As Byte() = synthesizedPart.CodeWriter.GetCodeArray()
            ' The code content is tied to the code segment through the scoping symbol's
            ' ForeignID.
            functionscope.SubNodes.Add(New Omf51Content(scopingSymbol.ForeignID, 0, FunctionCode))

            'add fixups only if any
            If synthesizedPart.Fixes.Count > 0 Then functionscope.SubNodes.Add(synthesizedPart.Fixes)
        End If

        'finally add code lookup table
        If synthesizedPart.CodeLookup.Count > 0 Then functionscope.SubNodes.Add(synthesizedPart.CodeLookup)

        mod51 = Nothing
    End Sub

    Private Sub BuildMainFunction(ByVal func As BxAstFunctionDefinition)

        'resolve function decl and code
        Dim synthesizedPart As BxOmf51SynthesizedProgramPart = BxOmf51FunctionSynthesizer.Synthesize(func, Backend.OMF)
        ' The code segment is created and added before the data segment so the data segment's
        ' free ID is requested with the code ID already listed.
        Dim mainCodeSegment As Omf51SegmentItem = Me.CreateCodeSegment(func, synthesizedPart)

        Backend.OMF.Segments.Add(mainCodeSegment)

        'handle variables
        '- add data segment
        If synthesizedPart.DataSegmentPointer > 0 Then
            Dim mainDataSegment As Omf51SegmentItem = Me.CreateDataSegment(func, synthesizedPart)
            Backend.OMF.Segments.Add(mainDataSegment)
        End If

        'define scoping (debugging)
        Me.DefineMainFunctionScope(func, synthesizedPart, mainCodeSegment)
    End Sub

    ''' <summary>
    ''' Counters are reset here because Clone returns the same instance, which stays in use
    ''' across CreateOutput calls.
    ''' </summary>
    Public Overrides Sub Execute()

        'init global var data
        mGlobalSymbolAddress = 0 'start addresses for symbols in data segment
        mSymbolStartAdress = 255

        'build functions and collect public declarations
        Backend.AST.Iterate(AddressOf BuildMainFunction,
                            AddressOf ProcessDeclaration)
        'If no public symbols were found, exit method
        If mGlobalSymbolAddress = 0 Then Exit Sub

        'Data segment sizing
        Dim mod51 As Omf51Module = Backend.OMF
        Dim ds As New BxOmf51SegmentItem
        ds.Size = mGlobalSymbolAddress
        ' The segment ID is the same value passed as the first field of every public data
        ' symbol.
        ds.ID = mSymbolStartAdress
        ds.Name = mod51.Name
        ds.SegmentScope = Omf51ScopeType.Unit
        ds.SegmentTyp = Omf51SegmentTyp.Data
        ds.Offset = 0
        ds.MemoryTyp = Omf51SegmentMemoryType.Data
        ds.Relocation = Omf51RelocationType.P
        mod51.Segments.Add(ds)
        mod51 = Nothing
    End Sub
#End Region

#End Region

End Class
