Imports System.IO
Imports Xunit

Public Class Md5Tests

    <Fact>
    Public Sub Md5PrintsTheDigestInGroupsOfFourAsTextAndAsJson()
        Dim file = Path.Combine(BxUsbRun.NewTempFolder(), "abc.txt")
        IO.File.WriteAllText(file, "abc")

        Assert.Contains("MD5: 9001-5098-3CD2-4FB0-D696-3F7D-28E1-7F72", BxUsbRun.Start(Nothing, Nothing, "md5", file).Output)
        Dim json = BxUsbRun.ParseJson(BxUsbRun.Start(Nothing, Nothing, "md5", file, "--json").Output)
        Assert.Equal("9001-5098-3CD2-4FB0-D696-3F7D-28E1-7F72", json.Element("md5").Value)
        Assert.Equal(file, json.Element("file").Value)
    End Sub

    <Fact>
    Public Sub Md5JsonKeepsAPathWrittenWithBackslashes()
        ' A Windows path; under Mono, MONO_IOMAP=all finds the file.
        Dim folder = BxUsbRun.NewTempFolder()
        IO.File.WriteAllText(Path.Combine(folder, "abc.txt"), "abc")
        Dim file = folder & "\abc.txt"

        Dim json = BxUsbRun.ParseJson(BxUsbRun.Start(Nothing, Nothing, "md5", file, "--json").Output)
        Assert.Equal(file, json.Element("file").Value)
        Assert.Equal("9001-5098-3CD2-4FB0-D696-3F7D-28E1-7F72", json.Element("md5").Value)
    End Sub
End Class
