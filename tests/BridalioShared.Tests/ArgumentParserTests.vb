Imports Bridalio.Shared
Imports Xunit

Public Class ArgumentParserTests

    ''' <summary>
    ''' A command line splits at blanks outside quotes; quotes are dropped, \" gives a quote and
    ''' empty arguments vanish.
    ''' </summary>
    <Fact>
    Public Sub CommandLineSplitsIntoArguments()
        Dim args As String() = BxArgumentParser.StringToArguments("prog.exe  /open ""C:\my files\a.hex"" -v" & vbTab & "say\""hi\"" """"")
        Assert.Equal(New String() {"prog.exe", "/open", "C:\my files\a.hex", "-v", "say""hi"""}, args)
    End Sub

End Class
