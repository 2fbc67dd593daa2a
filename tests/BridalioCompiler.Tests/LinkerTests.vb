Imports System.IO
Imports Bridalio.Compiler
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Xunit

Public Class LinkerTests

    Private Const MainSource As String =
        "void left(void);" & vbLf &
        "void right(void);" & vbLf &
        "void main(void)" & vbLf &
        "{" & vbLf &
        "    left();" & vbLf &
        "    right();" & vbLf &
        "}" & vbLf

    Private Const PartsSource As String =
        "void left(void)" & vbLf &
        "{" & vbLf &
        "    unsigned char a;" & vbLf &
        "    unsigned char b;" & vbLf &
        "    a = 1;" & vbLf &
        "    b = 2;" & vbLf &
        "}" & vbLf &
        "void right(void)" & vbLf &
        "{" & vbLf &
        "    int c;" & vbLf &
        "    c = 0x1234;" & vbLf &
        "}" & vbLf

    ''' <summary>
    ''' The linked module: main first at 0, its calls patched to the other functions' addresses,
    ''' and the data of left and right, which never run at the same time, overlaid at 08h right
    ''' after register bank 0.
    ''' </summary>
    Private Shared Sub AssertLinkedProgram(ByVal linked As Omf51Module)
        Assert.Empty(BxLinker.Instance.Errors)
        Assert.NotNull(linked)
        Assert.False(linked.IsRelocateable)

        Dim main As Omf51SegmentItem = Segment(linked, "main", Omf51SegmentTyp.Code)
        Dim left As Omf51SegmentItem = Segment(linked, "left", Omf51SegmentTyp.Code)
        Dim right As Omf51SegmentItem = Segment(linked, "right", Omf51SegmentTyp.Code)
        Assert.Equal(0, CInt(main.Offset))
        Assert.Equal(New Byte() {&H0, &H12, CByte(left.Offset >> 8), CByte(left.Offset And &HFF),
                                 &H0, &H12, CByte(right.Offset >> 8), CByte(right.Offset And &HFF),
                                 &H22}, Code(linked, "main"))
        Assert.Equal(New Byte() {&H0, &H75, &H8, &H1, &H0, &H75, &H9, &H2, &H22}, Code(linked, "left"))
        Assert.Equal(New Byte() {&H0, &H75, &H8, &H12, &H75, &H9, &H34, &H22}, Code(linked, "right"))
        Assert.Equal(8, CInt(Segment(linked, "left", Omf51SegmentTyp.Data).Offset))
        Assert.Equal(8, CInt(Segment(linked, "right", Omf51SegmentTyp.Data).Offset))
    End Sub

    <Fact>
    Public Sub TwoObjectsLinkIntoOneAbsoluteModuleWithOverlaidData()
        Dim mainObject As String = Compile("prog.c", MainSource)
        Dim partsObject As String = Compile("parts.c", PartsSource)

        Dim linked As Omf51Module = Link("prog.abs", mainObject, partsObject)

        AssertLinkedProgram(linked)
        ' The absolute module is written too and reads back the same.
        AssertLinkedProgram(Omf51Reader.LoadOmf51(SourcePath("prog.abs")).GetAllModules().Single())
    End Sub

    <Fact>
    Public Sub LibraryModulesLink()
        Dim mainObject As String = Compile("app.c", MainSource)
        Dim partsObject As String = Compile("lparts.c", PartsSource)
        Dim library As String = SourcePath("parts.l51")
        BxLib51.CreateNewLib(library)
        BxLib51.Add(library, New FileInfo() {New FileInfo(partsObject)})

        Assert.True(Omf51Reader.LoadOmf51(library).IsLibrary)
        AssertLinkedProgram(Link("app.abs", mainObject, library))
    End Sub

    ''' <summary>
    ''' A call to a function no input defines is reported by name.
    ''' </summary>
    <Fact>
    Public Sub CallOfUndefinedFunctionIsReported()
        Dim mainObject As String = Compile("lonely.c", MainSource)

        Link("lonely.abs", mainObject)

        Assert.Contains(BxLinker.Instance.Errors, Function(e) e.Description.Contains("nonexisting function left"))
    End Sub

End Class
