Imports System.IO
Imports Bridalio.Compiler
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Xunit

Public Class CompilerTests

    ''' <summary>
    ''' Globals in data and xdata and a local, assignments and a call compile to an OMF-51 object:
    ''' every statement starts with a NOP, a data variable is written with MOV direct,#data, an
    ''' xdata one through A, DPTR and MOVX, a call is an LCALL to an external symbol, and each
    ''' function ends with RET. Addresses are 0-based in their segment and fixed up by the linker.
    ''' </summary>
    <Fact>
    Public Sub FunctionsWithGlobalsCompileToMcs51Code()
        Dim obj As String = Compile("units.c",
            "data unsigned char counter;" & vbLf &
            "xdata unsigned char buffer;" & vbLf &
            "void reset(void)" & vbLf &
            "{" & vbLf &
            "    counter = 0x12;" & vbLf &
            "}" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    unsigned char local;" & vbLf &
            "    local = 3;" & vbLf &
            "    reset();" & vbLf &
            "    buffer = local;" & vbLf &
            "}" & vbLf)
        Assert.Empty(Errors())
        Assert.EndsWith(".omf", obj)

        Dim m As Omf51Module = LoadModule(obj)
        Assert.True(m.IsRelocateable)
        Assert.Equal(New Byte() {&H0, &H75, &H0, &H12, &H22}, Code(m, "reset"))
        Assert.Equal(New Byte() {&H0, &H75, &H0, &H3,
                                 &H0, &H12, &H0, &H0,
                                 &H0, &HE5, &H0, &H90, &H0, &H1, &HF0,
                                 &H22}, Code(m, "main"))

        ' The call refers to the external symbol reset; the global buffer is the second byte of the
        ' module's data segment, the local the first byte of main's own data segment.
        Dim mainCode As Omf51SegmentItem = Segment(m, "main", Omf51SegmentTyp.Code)
        Dim fixups As Omf51Fixup = mainCode.GetFixup()
        Dim callFixup As Omf51FixupItem = fixups.Single(Function(f) f.ReferenceLocation = 6)
        Assert.Equal(Omf51BlockID.External, callFixup.BlockID)
        Assert.Equal("reset", m.ExternSymbols(m.ExternSymbols.IndexOfID(callFixup.ID)).Name)
        Dim buffer As Omf51PublicSymbolItem = m.PublicSymbols.Single(Function(p) p.Name = "buffer")
        Assert.Equal(1, buffer.Offset)
        Assert.Contains(fixups, Function(f) f.ReferenceLocation = 12 AndAlso f.ID = buffer.ForeignID AndAlso f.Offset = 1)
        Assert.Contains(fixups, Function(f) f.ReferenceLocation = 2 AndAlso f.ID = Segment(m, "main", Omf51SegmentTyp.Data).ID AndAlso f.Offset = 0)
    End Sub

    ''' <summary>
    ''' An included header's macro and a function macro expand before parsing.
    ''' </summary>
    <Fact>
    Public Sub MacroAndIncludeExpand()
        WriteSource("limits.h", "#define LIMIT 0x2A" & vbLf)
        Dim obj As String = Compile("levels.c",
            "#include ""limits.h""" & vbLf &
            "#define STORE(v) level = v" & vbLf &
            "data unsigned char level;" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    STORE(LIMIT);" & vbLf &
            "}" & vbLf)
        Assert.Empty(Errors())
        Assert.Equal(New Byte() {&H0, &H75, &H0, &H2A, &H22}, Code(LoadModule(obj), "main"))
    End Sub

    ''' <summary>
    ''' An #if on a name no macro defines counts as 0, a hex constant and a function macro with two
    ''' arguments evaluate, and a blank may end the condition's line.
    ''' </summary>
    <Fact>
    Public Sub ConditionalDirectivesSelectTheirBlock()
        Dim obj As String = Compile("select.c",
            "#define SUM(a, b) a + b" & vbLf &
            "#if DEBUG" & vbLf &
            "data unsigned char trace;" & vbLf &
            "#endif" & vbLf &
            "#if 0x10 > 5 && SUM(1, 2) == 3 " & vbLf &
            "data unsigned char level;" & vbLf &
            "#endif" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    level = 0x2A;" & vbLf &
            "}" & vbLf)
        Assert.Empty(Errors())
        Assert.Equal(New String() {"level", "main"}, LoadModule(obj).PublicSymbols.Select(Function(p) p.Name).ToArray())
    End Sub

    ''' <summary>
    ''' Arguments that one macro hands on to another are pasted with their own spelling.
    ''' </summary>
    <Fact>
    Public Sub MacroArgumentsPasteThroughAnotherMacro()
        Dim obj As String = Compile("paste.c",
            "#define CAT(a, b) a ## b" & vbLf &
            "#define XCAT(a, b) CAT(a, b)" & vbLf &
            "data unsigned char level;" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    XCAT(lev, el) = 0x2A;" & vbLf &
            "}" & vbLf)
        Assert.Empty(Errors())
        Assert.Equal(New Byte() {&H0, &H75, &H0, &H2A, &H22}, Code(LoadModule(obj), "main"))
    End Sub

    ''' <summary>
    ''' An enumerator with an assigned constant takes that value, and those after it count on from
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub EnumeratorsTakeTheirAssignedValues()
        Compile("colours.c", "enum colour { RED = 5, GREEN, BLUE = 9 };" & vbLf)
        Assert.Empty(Errors())
        Dim colours As New EnumerationInfo()
        EnumSpecifier(BxCompiler.Singleton.ParseTree).Visit(colours)
        Assert.Equal(New String() {"RED=5", "GREEN=6", "BLUE=9"}, colours.Elements.Select(Function(e) e.Key.Text & "=" & e.Value).ToArray())
    End Sub

    ''' <summary>
    ''' An integer constant keeps its value with a combined suffix or an upper-case hex prefix.
    ''' </summary>
    <Fact>
    Public Sub IntegerConstantsKeepTheirValue()
        Dim obj As String = Compile("suffix.c",
            "data unsigned char level;" & vbLf &
            "data unsigned int wide;" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    level = 42ul;" & vbLf &
            "    level = 42LU;" & vbLf &
            "    wide = 0X2A;" & vbLf &
            "}" & vbLf)
        Assert.Empty(Errors())
        Assert.Equal(New Byte() {&H0, &H75, &H0, &H2A, &H0, &H75, &H0, &H2A, &H0, &H75, &H1, &H0, &H75, &H2, &H2A, &H22}, Code(LoadModule(obj), "main"))
    End Sub

    ''' <summary>
    ''' Only an integer constant or an unsigned byte passes where a byte is expected, not a string
    ''' literal.
    ''' </summary>
    <Fact>
    Public Sub OnlyIntegerConstantsPassAsByteOperands()
        Assert.True(BxTypeNode.ConstInteger.IsUint8OrIntConstant())
        Assert.True(BxTypeNode.AccumulatorTypeInfo.IsUint8OrIntConstant())
        Assert.False(BxTypeNode.StringLiteral.IsUint8OrIntConstant())
    End Sub

    ''' <summary>
    ''' The reduction of the parse tree that starts with the enum keyword.
    ''' </summary>
    Private Shared Function EnumSpecifier(ByVal node As Parser.CalleVioReduction) As Parser.CalleVioReduction
        If node.Tokens.Count > 0 AndAlso node.Tokens(0).BxToken IsNot Nothing AndAlso node.Tokens(0).BxToken.Text = "enum" Then Return node
        For Each child As Parser.CalleVioReduction In node.Reductions
            Dim found As Parser.CalleVioReduction = EnumSpecifier(child)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A syntax error, an undefined identifier and a floating constant are reported with their
    ''' error's text at the line and column (both counted from 1) of the token.
    ''' </summary>
    <Fact>
    Public Sub SyntaxErrorAndUndefinedIdentifierAreReportedAtTheirToken()
        Compile("broken.c",
            "data unsigned char level;" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    level = ;" & vbLf &
            "}" & vbLf)
        Dim syntax As BxCompilerErrorItem = Assert.Single(Errors())
        Assert.Equal(MessageOf(BxErrorID.SyntaxError), syntax.Description)
        Assert.Equal(4, syntax.Line)
        Assert.Equal(13, syntax.Column)

        Compile("unknown.c",
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    missing = 1;" & vbLf &
            "}" & vbLf)
        Dim undefined As BxCompilerErrorItem = Assert.Single(Errors(), Function(e) e.Description = MessageOf(BxErrorID.IdentifierMissing))
        Assert.Equal(3, undefined.Line)
        Assert.Equal(5, undefined.Column)

        ' A floating constant is no integer constant: its fraction or exponent is not read as digits.
        Compile("float.c",
            "data unsigned char level;" & vbLf &
            "void main(void)" & vbLf &
            "{" & vbLf &
            "    level = 1.5;" & vbLf &
            "    level = 1e3;" & vbLf &
            "}" & vbLf)
        Assert.Equal(New String() {"4:13", "5:13"}, Errors().Where(Function(e) e.Description = MessageOf(BxErrorID.SyntaxError)).Select(Function(e) e.Line & ":" & e.Column).ToArray())
    End Sub

End Class
