Imports System.IO
Imports Bridalio.Driver.Setup
Imports Xunit

''' <summary>
''' DriverInstaller.RunSilent (the /S start) against the WinDriverApi stand-in: conf.txt and the
''' driver folders are made beside the test assembly, where RunSilent looks for them.
''' </summary>
Public Class SilentInstallTests
    Implements IDisposable

    Private ReadOnly _baseDir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly _apiLog As String = Path.GetTempFileName()

    Public Sub New()
        File.WriteAllLines(Path.Combine(_baseDir, "conf.txt"), {
            "; driver setup configuration",
            "Allowed Windows Versions:",
            "Windows 7, Windows 10, Windows 11",
            "map Windows 7 => win7",
            "map Windows 10 => win10",
            "map Windows 11 => win11"})
        For Each folder In {"win7", "win10", "win11"}
            Directory.CreateDirectory(Path.Combine(_baseDir, folder))
            File.WriteAllText(Path.Combine(_baseDir, folder, "Bridalio_BX32P_Barlino.inf"), "HWID=""USB\VID_19B2&PID_0011""" & vbCrLf)
            File.WriteAllText(Path.Combine(_baseDir, folder, "BRIDALIO_BX40_BAGERO.inf"), "HWID=""USB\VID_19B2&PID_0012""" & vbCrLf)
            File.WriteAllText(Path.Combine(_baseDir, folder, "BX48_Batego.inf"), "HWID=""USB\VID_19B2&PID_0013""" & vbCrLf)
        Next
        File.WriteAllText(_apiLog, "")
        Environment.SetEnvironmentVariable("WINDRIVERAPI_LOG", _apiLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name In {"WINDRIVERAPI_LOG", "WINDRIVERAPI_VERSION", "WINDRIVERAPI_ERROR", "WINDRIVERAPI_DEVICES", "WINDRIVERAPI_REBOOT"}
            Environment.SetEnvironmentVariable(name, Nothing)
        Next
        File.Delete(Path.Combine(_baseDir, "conf.txt"))
        For Each folder In {"win7", "win10", "win11"}
            Directory.Delete(Path.Combine(_baseDir, folder), True)
        Next
        File.Delete(_apiLog)
    End Sub

    ''' <summary>DriverInstaller is Friend; its Public Shared RunSilent is reached by reflection.</summary>
    Private Shared Function RunSilent() As Integer
        Dim installer = GetType(WindowsVersion).Assembly.GetType("Bridalio.Driver.Setup.DriverInstaller")
        Return CInt(installer.GetMethod("RunSilent").Invoke(Nothing, Nothing))
    End Function

    Private Function StagedFiles() As String()
        Return File.ReadAllLines(_apiLog).Where(Function(l) l.StartsWith("SetupCopyOEMInfW ")).ToArray()
    End Function

    <Fact>
    Public Sub WindowsVersionIsMappedToItsFolderAndEveryDriverIsStaged()
        Environment.SetEnvironmentVariable("WINDRIVERAPI_VERSION", "6.1.7601")
        ' No device is connected: each update answers ERROR_NO_SUCH_DEVINST, which is no failure.
        Assert.Equal(0, RunSilent())
        Dim staged = StagedFiles()
        Assert.Equal(3, staged.Length)
        Assert.All(staged, Sub(l) Assert.Contains(Path.Combine(_baseDir, "win7") & Path.DirectorySeparatorChar, l))
    End Sub

    <Fact>
    Public Sub AnUpdateAskingForRebootGives3010()
        ' Build 22000 and up is Windows 11, mapped to its own folder.
        Environment.SetEnvironmentVariable("WINDRIVERAPI_VERSION", "10.0.22631")
        Environment.SetEnvironmentVariable("WINDRIVERAPI_DEVICES", "USB\VID_19B2&PID_0012")
        Environment.SetEnvironmentVariable("WINDRIVERAPI_REBOOT", "1")
        Assert.Equal(3010, RunSilent())
        Assert.Contains("UpdateDriverForPlugAndPlayDevicesW USB\VID_19B2&PID_0012 " & Path.Combine(_baseDir, "win11", "BRIDALIO_BX40_BAGERO.inf"), File.ReadAllLines(_apiLog))
    End Sub

    <Fact>
    Public Sub AnInstallErrorGives1AndStopsTheLaterDrivers()
        Environment.SetEnvironmentVariable("WINDRIVERAPI_VERSION", "10.0.19045")
        Environment.SetEnvironmentVariable("WINDRIVERAPI_ERROR", "0xE000022F")
        Assert.Equal(1, RunSilent())
        Assert.Single(StagedFiles())
    End Sub

    <Fact>
    Public Sub A64BitWindows10GetsThe64BitInf2CatToken()
        ' The wizard leaves out every driver whose ";Disallow:" line names this token.
        Environment.SetEnvironmentVariable("WINDRIVERAPI_VERSION", "10.0.19045")
        Assert.Equal("7_X64", WindowsVersion.GetInf2CatOSName())
    End Sub

    <Fact>
    Public Sub AnUnlistedWindowsVersionIsRefused()
        Environment.SetEnvironmentVariable("WINDRIVERAPI_VERSION", "6.0.6002")
        Assert.Equal(1, RunSilent())
        Assert.Empty(File.ReadAllLines(_apiLog))
    End Sub
End Class
