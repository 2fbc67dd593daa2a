Imports Bridalio.Compiler
Imports Xunit

''' <summary>
''' The preprocessor's text output for a source file, and the errors it reports.
''' </summary>
Public Class PreprocessorTests

    Private Shared Function Preprocess(ByVal text As String) As String
        WriteSource("pp.c", text)
        BxCompiler.Singleton.ErrorList.Clear()
        Dim preprocessor As New BxPreprocessor()
        preprocessor.ProcessInput(SourcePath("pp.c"))
        Return preprocessor.LastTextOutput
    End Function

    <Fact>
    Public Sub RedefiningAnObjectMacroAsAFunctionMacroIsAnError()
        Preprocess("#define A 1" & vbLf & "#define A() 1" & vbLf & "A" & vbLf)
        Assert.Equal(1, BxCompiler.Singleton.ErrorList.ErrorCount)
    End Sub

    <Fact>
    Public Sub MacroCallsInsideArgumentsExpand()
        Assert.Equal("((1)>(((2)>(3)?(2):(3)))?(1):(((2)>(3)?(2):(3))))" & vbLf,
                     Preprocess("#define MAX(a,b) ((a)>(b)?(a):(b))" & vbLf &
                                "MAX(1,MAX(2,3))" & vbLf))
        Assert.Empty(Errors())
    End Sub

    <Fact>
    Public Sub LineContinuationMayHaveSpacesAfterTheBackslash()
        Assert.Equal("1 + 2" & vbLf, Preprocess("#define A 1 + \  " & vbLf & "2" & vbLf & "A" & vbLf))
    End Sub

    <Fact>
    Public Sub CharacterConstantsAndEscapesAreWrittenBackAsSource()
        Assert.Equal("x = 'b'; y = '\n'; s = ""A" & Char.ConvertFromUtf32(&H1F600) & """;" & vbLf,
                     Preprocess("x = 'b'; y = '\n'; s = ""\u0041\U0001F600"";" & vbLf))
        ' A stringized argument is unescaped from left to right: a\\n gives a backslash and n.
        WriteSource("pp.c", "#define S(x) #x" & vbLf & "S(a\\n)" & vbLf)
        Assert.Equal("a\n", New BxPreprocessor().ProcessInput(SourcePath("pp.c")).Single(Function(t) t.ID = BxTokenID.StringLiteral).Text)
    End Sub

End Class
