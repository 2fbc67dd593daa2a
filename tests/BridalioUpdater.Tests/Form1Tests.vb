Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports Bridalio.Updater
Imports Xunit

' Form1 keeps its steps private; these tests call them by reflection, as the form's own events do.
Public Class Form1Tests

    Private Shared Function Run(form As Form1, name As String, ParamArray args As Object()) As Object
        Return GetType(Form1).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Function Field(form As Form1, name As String) As FieldInfo
        Return GetType(Form1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Private Shared Function State(form As Form1) As String
        Return GetType(Form1).GetProperty("State", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form).ToString()
    End Function

    Private Shared Function InfoXml(major As Integer, minor As Integer, revision As Integer, privatePart As Integer) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><ArrayOfOnlineAppInfo><OnlineAppInfo>" &
            "<ProductName>Sample Product</ProductName><SetupUrl>http://localhost/no-such-setup.exe</SetupUrl>" &
            "<MinimumMajorVersion>6</MinimumMajorVersion><DisplayVersion>online</DisplayVersion>" &
            $"<VersionMajorPart>{major}</VersionMajorPart><VersionMinorPart>{minor}</VersionMinorPart>" &
            $"<VersionRevisionPart>{revision}</VersionRevisionPart><VersionPrivatePart>{privatePart}</VersionPrivatePart>" &
            "</OnlineAppInfo></ArrayOfOnlineAppInfo>"
    End Function

    <Fact>
    Public Sub InstalledVersionIsComparedWithTheOnlineVersion()
        ' installed: this assembly, version 6.1.2.3, as prog-studio.exe in an update folder
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        File.Copy(GetType(Form1Tests).Assembly.Location, Path.Combine(folder, "prog-studio.exe"))
        Try
            Using form As New Form1()
                Run(form, "InspectUpdateFolder", folder)
                Run(form, "CheckAndCompareOnlineApp", InfoXml(6, 1, 2, 3))
                Assert.Equal("AlreadyUpToDate", State(form))
                Assert.Null(Field(form, "_myOnlineUpdateInfo").GetValue(form))

                Run(form, "CheckAndCompareOnlineApp", InfoXml(6, 1, 2, 4))
                Assert.Equal("ReadyToDownloadSetup", State(form))
                Assert.Equal(4, CType(Field(form, "_myOnlineUpdateInfo").GetValue(form), OnlineAppInfo).VersionPrivatePart)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ProxySettingsDrawerOpensInStepsOfAtMost12Pixels()
        Using form As New Form1()
            Dim drawer = CType(GetType(Form1).GetProperty("ProxySettings", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form), System.Windows.Forms.Control)
            Dim steps As New List(Of Integer)
            Do
                Dim before As Integer = drawer.Height
                Run(form, "Timer1_Tick", Nothing, EventArgs.Empty)
                steps.Add(drawer.Height - before)
            Loop Until drawer.Height = 180 OrElse steps.Count = 100
            Assert.Equal(180, drawer.Height)
            Assert.All(steps, Sub(s) Assert.InRange(s, 1, 12))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedSetupIsCheckedAgainstTheServedSha1()
        Dim setup As String = Path.GetTempFileName()
        File.WriteAllText(setup, "setup")
        Dim sha1 As String
        Using hash As New SHA1Managed()
            sha1 = BitConverter.ToString(hash.ComputeHash(File.ReadAllBytes(setup))).Replace("-", "").ToLowerInvariant()
        End Using
        Try
            Using form As New Form1()
                Field(form, "_myDownloadedSetupPath").SetValue(form, setup)
                Field(form, "_myOnlineUpdateInfo").SetValue(form, New OnlineAppInfo With {.Checksum = sha1})
                Assert.True(CBool(Run(form, "IsChecksumValid")))
                Field(form, "_myOnlineUpdateInfo").SetValue(form, New OnlineAppInfo With {.Checksum = "00" & sha1.Substring(2)})
                Assert.False(CBool(Run(form, "IsChecksumValid")))
            End Using
        Finally
            File.Delete(setup)
        End Try
    End Sub

    <Fact>
    Public Sub ACancelledChangelogDownloadLeavesNoFileForTheLinkToOpen()
        Dim changelog As String = Path.GetTempFileName()
        Try
            Using form As New Form1()
                Dim stateProperty = GetType(Form1).GetProperty("State", BindingFlags.Instance Or BindingFlags.NonPublic)
                stateProperty.SetValue(form, [Enum].Parse(stateProperty.PropertyType, "LoadingChangelog"))
                Field(form, "_myLocalChangelogPath").SetValue(form, changelog)
                Run(form, "FileDownloadComplete", Nothing, New ComponentModel.AsyncCompletedEventArgs(New Net.WebException("The request was canceled"), True, Nothing))
                Assert.False(File.Exists(changelog))
            End Using
        Finally
            File.Delete(changelog)
        End Try
    End Sub
End Class
