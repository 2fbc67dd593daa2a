Imports Bridalio.Shared.Net.Ftp
Imports Xunit

Public Class FtpFolderInfoTests

    ''' <summary>
    ''' An "ls -l" listing, with its leading "total" line, is sorted into folders and files, and a
    ''' file name holding "#" stays part of the file's address.
    ''' </summary>
    <Fact>
    Public Sub AListingWithItsTotalLineIsSortedIntoFoldersAndFiles()
        Dim listing As String = "total 12" & vbCrLf &
            "-rw-r--r--   1 ftp      ftp          1234 Mar 10 12:00 z.hex" & vbCrLf &
            "-rw-r--r--   1 ftp      ftp            56 Mar 10 12:00 a#1.hex" & vbCrLf &
            "drwxr-xr-x   2 ftp      ftp          4096 Mar 10 12:00 firmware" & vbCrLf

        Dim info As New BxFtpFolderInfo("ftp://host.example/pub/", listing)

        Assert.Equal(1, info.Directories.Count)
        Assert.True(info.Directories(0).IsFolder)
        Assert.Equal("ftp://host.example/pub/firmware/", info.Directories(0).FtpUri)
        Dim file = info.Files.Single(Function(f) f.Name = "a#1.hex")
        Assert.False(file.IsFolder)
        Assert.Equal("ftp://host.example/pub/a%231.hex", file.FtpUri)
        Assert.Contains(info.Files, Function(f) f.Name = "z.hex")
    End Sub

End Class
