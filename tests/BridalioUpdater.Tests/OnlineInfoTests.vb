Imports Bridalio.Updater
Imports Xunit

Public Class OnlineInfoTests

    <Fact>
    Public Sub OnlineInfoXmlIsReadWithVersionAndChecksum()
        Dim xml = "<?xml version=""1.0""?>" &
            "<ArrayOfOnlineAppInfo><OnlineAppInfo><ProductName>Prog-Studio</ProductName>" &
            "<Checksum>ABCDEF</Checksum><SetupUrl>http://localhost/setup.exe</SetupUrl>" &
            "<MinimumMajorVersion>6</MinimumMajorVersion><VersionMajorPart>6</VersionMajorPart>" &
            "<VersionMinorPart>2</VersionMinorPart></OnlineAppInfo></ArrayOfOnlineAppInfo>"
        Dim infos = BXUpdateControl.DeserializeOnlieAppCollection(xml)
        Assert.Equal(1, infos.Count)
        Assert.Equal("Prog-Studio", infos(0).ProductName)
        Assert.Equal(2, infos(0).VersionMinorPart)
        Assert.Equal("ABCDEF", infos(0).Checksum)
    End Sub

    <Fact>
    Public Sub XmlWithDoctypeGivesAnEmptyCollection()
        Dim xml = "<?xml version=""1.0""?><!DOCTYPE x [<!ENTITY e ""v"">]><ArrayOfOnlineAppInfo/>"
        Assert.Empty(BXUpdateControl.DeserializeOnlieAppCollection(xml))
    End Sub
End Class
