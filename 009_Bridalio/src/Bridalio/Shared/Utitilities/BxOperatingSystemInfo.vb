Imports System.Management
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

Namespace Bridalio.Shared.Utitilities

  ''' <summary>
  ''' Snapshot of operating system, network, processor and memory data, collected once by the
  ''' constructor. Nothing refreshes the public fields afterwards.
  ''' </summary>
  Public Class BxOperatingSystemInfo

#Region "Properties"

    Public OSProductName As String
    Public Name As String
    Public CountryCode As String
    Public Caption As String
    Public CSDVersion As String
    Public Manufacturer As String
    Public Architecture As String
    Public Organization As String
    Public Version As String
    Public SerialNumber As String
    Public Description As String 'Operating System
    Public Status As String 'Operating System
    Public InstallDate As DateTime
    Public LocalIP4Address As String
    Public CPU As String
    <CLSCompliant(False)>
    Public TotalInstalledMemory As ULong
    <CLSCompliant(False)>
    Public TotalUsableMemory As ULong

#End Region

#Region "Private OtherFunctions"

    ''' <summary>
    ''' convert the date string from an WMI Query to a real DateTime Format
    ''' </summary>
    ''' <param name="dtmInstallDate"></param>
    ''' <returns></returns>

    Private Function WMIDateStringToDate(ByVal dtmInstallDate As String) As DateTime
      ' Reads WMI CIM_DATETIME text by fixed positions: 0–3 year, 4–5 month, 6–7 day, then hour,
      ' minute and second. The fraction and UTC offset are ignored, so the result has Kind
      ' Unspecified. A shorter or non-numeric string throws, and the constructor catches that.
      Dim dateResult As DateTime
      Dim year As Integer = Integer.Parse(dtmInstallDate.Substring(0, 4))
      Dim month As Integer = Integer.Parse(dtmInstallDate.Substring(4, 2))
      Dim day As Integer = Integer.Parse(dtmInstallDate.Substring(6, 2))
      Dim hour As Integer = Integer.Parse(dtmInstallDate.Substring(8, 2))
      Dim minute As Integer = Integer.Parse(dtmInstallDate.Substring(10, 2))
      Dim second As Integer = Integer.Parse(dtmInstallDate.Substring(12, 2))
      dateResult = New DateTime(year, month, day, hour, minute, second)
      Return dateResult
    End Function

    ''' <summary>
    ''' Returns the first IPv4 address resolved for this computer's own name, skipping IPv6 entries
    ''' and 0.0.0.0. A DNS failure, or no IPv4 entry, yields an empty string, and no exception
    ''' leaves this method.
    ''' </summary>
    Private Shared Function GetLocalIP() As String
      Try

        Dim addr As IPAddress
        ' This call is synchronous, so the constructor waits on name resolution.
        Dim addresses As Array = Dns.GetHostEntry(SystemInformation.ComputerName.ToString()).AddressList

        If addresses.Length > 0 Then

          For i As Integer = 0 To addresses.Length - 1

            addr = CType(addresses.GetValue(i), IPAddress)

            If addr.AddressFamily = AddressFamily.InterNetwork Then

              If addr.ToString() <> "0.0.0.0" Then
                Return addr.ToString()
              End If

            End If

          Next
        End If
      Catch ex As Exception

      End Try

      Return String.Empty
    End Function

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Each WMI property is read in its own Try, so one unreadable property gets its fallback
    ''' without losing the others. The outer Try covers the query or its enumeration failing.
    ''' </summary>
    Public Sub New()

      Try
        Dim search As New ManagementObjectSearcher("select * from Win32_OperatingSystem")
        Dim info As ManagementObjectCollection = search.Get()

        Dim osinfo As System.OperatingSystem = System.Environment.OSVersion

        For Each mo As ManagementObject In info
          ' OSArchitecture is read only from version 6 on, so older systems leave Architecture as
          ' Nothing.
          If osinfo.Version.Major >= 6 AndAlso osinfo.Platform = PlatformID.Win32NT Then
            Architecture = mo.Properties("OSArchitecture").Value
          End If

          Try
            ' These assignments convert the WMI Object late-bound. A property that is present but
            ' null gives Nothing, not the fallback text, which applies only when reading throws.
            Caption = mo.Properties("Caption").Value
          Catch exx As Exception
            Caption = "unknown"
          End Try

          Try
            CountryCode = mo.Properties("CountryCode").Value
          Catch exx1 As Exception
            CountryCode = "unknown"
          End Try

          Try
            CSDVersion = mo.Properties("CSDVersion").Value
          Catch exx2 As Exception
            CSDVersion = "" 'unknown
          End Try

          Try
            Manufacturer = mo.Properties("Manufacturer").Value
          Catch exx3 As Exception
            Manufacturer = "" 'unknown
          End Try

          Try
            Name = mo.Properties("Name").Value
          Catch exx4 As Exception
            Name = "" ' unknown
          End Try

          Try
            Organization = mo.Properties("Organization").Value
          Catch exx5 As Exception
            Organization = "" 'unknown
          End Try

          Try
            Version = mo.Properties("Version").Value
          Catch exx6 As Exception
            Version = "unknown"
          End Try

          Try
            Description = mo.Properties("Description").Value
          Catch exx7 As Exception
            Description = "" 'unknown
          End Try

          Try
            SerialNumber = CStr(mo.Properties("SerialNumber").Value)
          Catch exx8 As Exception
            SerialNumber = "" 'unknown
          End Try

          Try
            Status = CStr(mo.Properties("Status").Value)
          Catch exx9 As Exception
            Status = "" 'unknown
          End Try

          Try
            InstallDate = WMIDateStringToDate(CType(mo.Properties("InstallDate").Value, String))
          Catch exx10 As Exception
            ' Fixed placeholder that marks an unreadable install date. The outer Catch uses the
            ' same value.
            InstallDate = New DateTime(1976, 7, 10)
          End Try

          ' Only the first returned instance is used.
          Exit For
        Next

        ' These probes do not depend on the WMI operating system row. Each failure falls back to
        ' empty text or zero on its own.
        Try
          LocalIP4Address = GetLocalIP()
        Catch ex As Exception
          LocalIP4Address = String.Empty
        End Try

        Try
          OSProductName = BxOSInfo.GetOSProductName()
        Catch ex As Exception
          OSProductName = ""
        End Try
        Try
          CPU = BxOSInfo.GetCpuName()
        Catch ex As Exception
          CPU = String.Empty
        End Try
        Try
          TotalInstalledMemory = BxOSInfo.GetTotalInstalledPyhsicalMemoryInBytes()
        Catch ex As Exception
          TotalInstalledMemory = 0
        End Try
        Try
          TotalUsableMemory = BxOSInfo.GetTotalUsablePhysicalMemoryInBytes()
        Catch ex As Exception
          TotalUsableMemory = 0
        End Try

      Catch exInit As Exception
        ' Reached only when the query, the enumeration or the OSArchitecture read fails. The
        ' exception text is kept in Architecture so the reason stays visible. LocalIP4Address,
        ' OSProductName, CPU and both memory fields are not set on this path and keep Nothing or
        ' 0.
        Architecture = exInit.ToString()
        Caption = ""
        ' Fallback is the two-letter language code of the current culture, a different kind of
        ' value than the WMI CountryCode.
        CountryCode = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
        CSDVersion = ""
        Manufacturer = ""
        Name = "unknown"
        Organization = "unknown"
        Version = CStr(System.Environment.OSVersion.ToString()(4))
        Description = ""
        SerialNumber = ""
        Status = ""
        InstallDate = New DateTime(1976, 7, 10)
      End Try

    End Sub

#End Region

    ''' <summary>
    ''' Only the caption is included; the other fields must be read directly.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return "Caption=" & Caption
    End Function

  End Class


  ''' <summary>
  ''' The uname results are cached in unsynchronised shared fields. Concurrent first calls may each
  ''' start uname, but they store the same result.
  ''' </summary>
  Public Class BxOSInfo

#Region "Private Consts"
    Private Shared IsLinuxCheckedAlready As Boolean = False
    Private Shared LastIsLinuxResult As Boolean = False
    Private Shared IsMacOSCheckedAlready As Boolean = False
    Private Shared LastIsMacOSResult As Boolean = False
#End Region

#Region "WindowsOS"
    Public Shared Function IsWindowsXp() As Boolean
      Dim os As OperatingSystem = System.Environment.OSVersion
      ' XP is NT 5.1; 5.0 and 5.2 report False.
      Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 5 AndAlso os.Version.Minor = 1
    End Function

    Public Shared Function IsWindowsXpOrBetter() As Boolean
      Dim os As OperatingSystem = System.Environment.OSVersion
      ' Counts NT 5.1 and every major version above 5; 5.0 and 5.2 report False.
      Return os.Platform = PlatformID.Win32NT AndAlso (os.Version.Major > 5 OrElse (os.Version.Major = 5 AndAlso os.Version.Minor = 1))
    End Function

    Public Shared Function IsWindowsVistaOrBetter() As Boolean
      Dim os As OperatingSystem = System.Environment.OSVersion
      Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major >= 6
    End Function
#End Region

#Region "LinuxOS"

    ''' <summary>
    ''' executes "uname" and reads the output, hopefully giving the value "Linux"
    ''' Returns empty string "" on error.
    ''' </summary>
    ''' <returns></returns>
    Private Shared Function ExecuteUnameAndReadOutput() As String
      ' Windows has no uname executable, so Process.Start throws Win32Exception and "Windows" is
      ' returned, which matches neither "Linux" nor "Darwin". Any other failure returns "".
      Dim startInfo As New Diagnostics.ProcessStartInfo("uname")
      startInfo.RedirectStandardOutput = True
      startInfo.RedirectStandardError = True
      startInfo.CreateNoWindow = True
      startInfo.UseShellExecute = False

      Dim cp As Process
      Dim res As String = ""
      Dim exitcode As Integer = -1

      Try
        cp = Process.Start(startInfo)
        ' Output is read only after the process exits, which relies on uname's short output
        ' fitting in the pipe buffer. Standard error is redirected but never read.
        cp.WaitForExit()
        exitcode = cp.ExitCode
        res = cp.StandardOutput.ReadToEnd()

      Catch exWin32 As Global.System.ComponentModel.Win32Exception
        'no caching until mono bug is fixed: https://bugzilla.novell.com/show_bug.cgi?id=655805
        'note: bug seems to be fixed in recent mono versions 
        res = "Windows"
        exitcode = 0
      Catch ex As Exception
        exitcode = -1
      End Try

      Return res
    End Function

    Public Shared Function IsLinux() As Boolean
      If IsLinuxCheckedAlready Then
        Return LastIsLinuxResult
      End If
      Dim outstr As String = ExecuteUnameAndReadOutput()
      ' Case-insensitive prefix match on the kernel name uname prints, so "Linux" followed by a
      ' newline matches.
      LastIsLinuxResult = outstr.StartsWith("Linux", StringComparison.OrdinalIgnoreCase)
      IsLinuxCheckedAlready = True
      Return LastIsLinuxResult
    End Function
#End Region

#Region "MacOS"

    Public Shared Function IsMacOS() As Boolean
      If IsMacOSCheckedAlready Then
        Return LastIsMacOSResult
      End If
      Dim outstr As String = ExecuteUnameAndReadOutput()
      LastIsMacOSResult = outstr.StartsWith("Darwin", StringComparison.OrdinalIgnoreCase)
      IsMacOSCheckedAlready = True
      Return LastIsMacOSResult
    End Function

    Public Shared Function IsLinuxOrMacOS() As Boolean
      ' A cached positive for either system answers at once. If both are cached and negative, no
      ' process is started.
      If (IsLinuxCheckedAlready AndAlso LastIsLinuxResult) OrElse (IsMacOSCheckedAlready AndAlso LastIsMacOSResult) Then
        Return True
      End If
      If IsLinuxCheckedAlready AndAlso IsMacOSCheckedAlready Then
        Return False
      End If
      ' One uname run fills both caches, so later IsLinux and IsMacOS calls reuse it.
      Dim outstr As String = ExecuteUnameAndReadOutput()
      LastIsLinuxResult = outstr.StartsWith("Linux", StringComparison.OrdinalIgnoreCase)
      IsLinuxCheckedAlready = True
      LastIsMacOSResult = outstr.StartsWith("Darwin", StringComparison.OrdinalIgnoreCase)
      IsMacOSCheckedAlready = True
      Return LastIsLinuxResult Or LastIsMacOSResult
    End Function
#End Region

#Region "Generic OS Information"

    ''' <summary>
    ''' On .NET Framework without a manifest declaring newer Windows support, later versions report
    ''' 6.2 and land in the "Windows 8" branch. Win32Windows is the 9x family, told apart by minor
    ''' version.
    ''' </summary>
    Public Shared Function GetOSProductName() As String
      Dim OsName As String

      Select Case Global.System.Environment.OSVersion.Platform
        Case PlatformID.Win32Windows

          Select Case Global.System.Environment.OSVersion.Version.Minor
            Case 0
              OsName = "Windows 95"

            Case 10
              OsName = "Windows 98"
              If Global.System.Environment.OSVersion.Version.Revision.ToString() = "2222A" Then
                OsName = OsName & "SE"
              End If

            Case 90
              OsName = "Windows ME"

            Case Else
              OsName = "Unknown Win32 Edition"
          End Select

        Case PlatformID.Win32NT

          Select Case Global.System.Environment.OSVersion.Version.Major
            Case 3
              OsName = "Windows NT 3.51"
            Case 4
              OsName = "Windows NT 4.0"
            Case 5

              Select Case Global.System.Environment.OSVersion.Version.Minor
                Case 0
                  OsName = "Windows 2000"
                Case 1
                  OsName = "Windows XP"
                Case 2
                  OsName = "Windows 2003 Server"
                Case Else
                  OsName = "Unknown Windows 5.x"
              End Select
            Case 6

              Select Case Global.System.Environment.OSVersion.Version.Minor
                Case 0
                  OsName = "Windows Vista"
                  If Global.System.Environment.OSVersion.Version.Build = 6001 Then
                    OsName = OsName & " (SP1)"
                  ElseIf Global.System.Environment.OSVersion.Version.Build = 6002 Then
                    OsName = OsName & " (SP2)"
                  End If
                Case 1
                  OsName = "Windows 7"
                  If Global.System.Environment.OSVersion.Version.Build = 7601 Then
                    OsName = OsName & " (SP1)"
                  End If
                Case 2
                  OsName = "Windows 8"
                Case Else
                  OsName = "Unknown Windows 6.x"
              End Select
            Case Else
              ' ToString(2) keeps major and minor only, so 10.0 gives "Unknown NT 10.0 Windows".
              OsName = "Unknown NT " & Global.System.Environment.OSVersion.Version.ToString(2) & " Windows"
          End Select

        Case Else
          OsName = "Unknown OS " & Global.System.Environment.OSVersion.Version.ToString(4)
      End Select

      Return OsName
    End Function

    Public Shared Function Is64BitWindows() As Boolean
      Dim _is64BitWindows As Boolean = False
      ' A 64-bit process runs only on 64-bit Windows, yet IsWow64Process reports False for it.
      If Global.System.Environment.Is64BitProcess Then Return True
      ' The export is looked up first so that IsWow64Process is called only where kernel32
      ' provides it.
      If SafeNativeMethods.DoesWin32MethodExist("kernel32.dll", "IsWow64Process") Then
        Dim processHandle As System.IntPtr = SafeNativeMethods.GetCurrentProcess()
        ' A zero handle or a failed call leaves the result False.
        If processHandle = IntPtr.Zero OrElse Not SafeNativeMethods.IsWow64Process(processHandle, _is64BitWindows) Then
          _is64BitWindows = False
        End If
      End If
      Return _is64BitWindows
    End Function

    ''' <summary>
    ''' Returns the physical memory installed in this machine (more is found than usable by the os on xp or many other systems.!)
    ''' </summary>
    ''' <returns></returns>
    <CLSCompliant(False)>
    Public Shared Function GetTotalInstalledPyhsicalMemoryInBytes() As ULong
      ' Sums Capacity, in bytes, over every memory module. The query selects only Capacity, so
      ' each object has one property. Example: two 8 GiB modules give 17179869184. A failure
      ' returns whatever was summed before it, possibly 0.
      Dim result As ULong = 0
      Try
        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("Select Capacity from Win32_PhysicalMemory")
        Dim info As ManagementObjectCollection = searcher.Get()

        For Each mo As ManagementObject In info
          For Each p As PropertyData In mo.Properties
            ' A null Capacity converts to 0 and adds nothing.
            result += CType(p.Value, ULong)
          Next
        Next
      Catch ex As Exception
      End Try
      Return result
    End Function

    ''' <summary>
    ''' Only the first processor row is read, so a multi-socket machine reports one name. With no
    ''' rows the default text is returned, and a null Name gives Nothing.
    ''' </summary>
    Public Shared Function GetCpuName() As String
      Dim result As String = "Unknown or CPU is installed on a pre Windows 2000 OS"

      Try
        Dim searcher = New ManagementObjectSearcher("select Name from Win32_Processor")
        Dim info As ManagementObjectCollection = searcher.Get()

        For Each mo As ManagementObject In info
          Dim AValue As String = CType(mo.Properties("Name").Value, String)
          result = AValue
          Exit For 'only the first one required
        Next
      Catch ex As Exception
        result = "failed to detect CPU due to an exception (" & ex.GetType().Name & ")"
      End Try

      Return result
    End Function

    Public Shared Function GetWindowsInfo() As BxOperatingSystemInfo
      Return New BxOperatingSystemInfo()
    End Function

#End Region

#Region "Mono"

    ''' <summary>
    ''' ComputerInfo reports memory usable by the operating system, usually less than the installed
    ''' sum. Exceptions are not caught here; the BxOperatingSystemInfo constructor handles them.
    ''' </summary>
    <CLSCompliant(False)>
    Public Shared Function GetTotalUsablePhysicalMemoryInBytes() As ULong
      'NOTE If user is running under mono, hopefully, ComputerInfo is not throwing an exception!!!
      Dim cpi As New Microsoft.VisualBasic.Devices.ComputerInfo()
      Return cpi.TotalPhysicalMemory
    End Function

    Public Shared Function IsRunningOnMono() As Boolean
      ' The Mono.Runtime type exists only in Mono's core library, so this is a type lookup with no
      ' process start.
      Return Type.GetType("Mono.Runtime") IsNot Nothing
    End Function

#End Region

  End Class

End Namespace
