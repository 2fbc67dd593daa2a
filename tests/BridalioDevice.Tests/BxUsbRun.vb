Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports Bridalio.Device

''' <summary>
''' Runs bxusb as a user does: a copy of the program in its own folder (with a placeholder stage-1
''' loader in firmware/.CYFX), started with the arguments and the simulated devices of the
''' LibUsbDotNet stand-in.
''' </summary>
Public Class BxUsbRun

    Private Shared _appFolder As String

    Public Output As String
    Public ErrorOutput As String

    Public Shared ReadOnly Property AppFolder As String
        Get
            If _appFolder Is Nothing Then
                Dim folder As String = NewTempFolder()
                Dim bin As String = Path.GetDirectoryName(GetType(BxFirmwareTools).Assembly.Location)
                For Each f In Directory.GetFiles(bin).Where(Function(n) n.EndsWith(".dll") OrElse Path.GetFileName(n).StartsWith("bxusb.exe"))
                    File.Copy(f, Path.Combine(folder, Path.GetFileName(f)))
                Next
                Dim loaderFolder As String = Path.Combine(folder, "firmware", ".CYFX")
                Directory.CreateDirectory(loaderFolder)
                Dim loader As Byte() = New Byte(127) {}
                For i As Integer = 0 To loader.Length - 1
                    loader(i) = CByte((i * 7 + 3) And &HFF)
                Next
                BxInOutIntelHex.SaveIntelHexFile(Path.Combine(loaderFolder, "Vend_Ax.hex"), loader, loader.Length, 0, True)
                _appFolder = folder
            End If
            Return _appFolder
        End Get
    End Property

    Public Shared Function NewTempFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "bxusb-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' devices: the MONOLIBUSB_SIMULATED_DEVICES value (Nothing: none); stateFolder: where the
    ''' devices keep their memories (Nothing: nowhere).
    ''' </summary>
    Public Shared Function Start(devices As String, stateFolder As String, ParamArray args As String()) As BxUsbRun
        Dim exe As String = Path.Combine(AppFolder, "bxusb.exe")
        Dim quoted As String = String.Join(" ", args.Select(Function(a) """" & a & """"))
        Dim psi As ProcessStartInfo
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            psi = New ProcessStartInfo("mono", """" & exe & """ " & quoted)
        Else
            psi = New ProcessStartInfo(exe, quoted)
        End If
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.WorkingDirectory = AppFolder
        psi.EnvironmentVariables.Remove("MONOLIBUSB_SIMULATED_DEVICES")
        psi.EnvironmentVariables.Remove("MONOLIBUSB_SIMULATED_STATE")
        If devices IsNot Nothing Then psi.EnvironmentVariables("MONOLIBUSB_SIMULATED_DEVICES") = devices
        If stateFolder IsNot Nothing Then psi.EnvironmentVariables("MONOLIBUSB_SIMULATED_STATE") = stateFolder

        Dim run As New BxUsbRun()
        Using p As Process = Process.Start(psi)
            Dim err = p.StandardError.ReadToEndAsync()
            run.Output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            run.ErrorOutput = err.Result
        End Using
        Return run
    End Function

    ''' <summary>
    ''' Reads JSON text; throws when it is not valid JSON.
    ''' </summary>
    Public Shared Function ParseJson(json As String) As XElement
        Using reader = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(json), XmlDictionaryReaderQuotas.Max)
            Return XElement.Load(reader)
        End Using
    End Function
End Class
