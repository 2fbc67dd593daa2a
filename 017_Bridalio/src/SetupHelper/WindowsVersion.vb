Imports System.Environment
Imports System.Runtime.InteropServices
Imports System
Imports System.Diagnostics
Namespace SetupHelper
''' <summary>Provides convenience-methods to detect some of the popular windows-versions</summary>
Public Class WindowsVersion

    ''' <summary>
    ''' Sets RetVal True for a 32-bit process on 64-bit Windows; returns False if the call fails.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Private Shared Function IsWow64Process(ByVal aProcessHandle As IntPtr, ByRef RetVal As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Appends " (64 Bit)" or " (32 Bit)". GetInf2CatOSName tests for the substring "64".
    ''' </summary>
    Private Shared Sub AppendArchitecture(ByRef WindowsName As String)
        ' Deal with the long description
        If Is64BitOperatingSystem() Then
            ' 64 Bit operating system
            WindowsName = WindowsName & " (64 Bit)"
        Else
            ' 32 bit
            WindowsName = WindowsName & " (32 Bit)"
        End If
    End Sub

    ''' <summary>
    ''' Returns the current windows version in human-readable form, ie "windows 2000"
    ''' </summary>
    ''' <returns>Current windows version in human-readable form</returns>
    Public Shared Function GetReadableName() As String
        ' Returned unchanged for major versions below 5.
        GetReadableName = "Unknown"
        Dim osv As Version = System.Environment.OSVersion.Version
        Select Case osv.Major
            Case 5 ' Windows NT 5.x family'
                Select Case osv.Minor
                    Case 0 ' Windows 2000
                        GetReadableName = "Windows 2000"
                    Case 2 ' Windows 2003 (Server) or Windows XP
                        GetReadableName = "Server 2003"
                        AppendArchitecture(GetReadableName)
                    Case Else ' Window XP
                        GetReadableName = "Windows XP"
                        AppendArchitecture(GetReadableName)
                End Select

            Case 6 ' Windows NT 6.x family
                Select Case osv.Minor
                    Case 0 ' Windows Vista
                        GetReadableName = "Windows Vista"
                        AppendArchitecture(GetReadableName)
                    Case 1 ' Window 7
                        GetReadableName = "Windows 7"
                        AppendArchitecture(GetReadableName)
                    Case 2 ' Windows 8
                        GetReadableName = "Windows 8"
                        AppendArchitecture(GetReadableName)
                    ' Minor versions above 2 also yield "Windows 8", with a bitness suffix.
                    Case Is > 2 ' New windows version
                        GetReadableName = "Windows 8"
                        AppendArchitecture(GetReadableName)
                End Select
            ' Major versions above 6 get this fixed text, also with a bitness suffix.
            Case Is > 6 ' Windows NT 7
                GetReadableName = "Newer than Windows 7"
                AppendArchitecture(GetReadableName)
        End Select
    End Function

    ''' <summary>
    ''' A 64-bit process implies a 64-bit OS. A 32-bit process needs the WOW64 check. Any other
    ''' pointer size returns the default False.
    ''' </summary>
    Public Shared Function Is64BitOperatingSystem() As Boolean
        ' Check if this process is natively an AMD64 platform
        If IntPtr.Size = 8 Then Return True
        ' Now check if we are running on AMD64 architecture but this process is forced to run in 32 bit mode
        If IntPtr.Size = 4 Then Return Is64BitProcess()
    End Function

    ''' <summary>
    ''' Checks if the process is running under WOW64. This is a very specific
    ''' scenario which indicates we are running on a 64-bit OS, but the
    ''' process is running as a 32-bit one.
    ''' </summary>
    ''' <returns>true if running under WoW64</returns>
    Public Shared Function Is64BitProcess() As Boolean
        ' This method should not be called if the system is not 64-bit
        Dim returnVal As Boolean = False

        ' IsWow64Process does not exist on Windows 2000, so it is only called from version 5.1 on.
        Dim osv As Version = System.Environment.OSVersion.Version

        ' Windows XP or higher is required. If not XP then must be Vista.
        If osv.Major > 5 OrElse (osv.Major = 5 AndAlso osv.Minor >= 1) Then
            Dim retVal As Boolean
            Using p As Process = Process.GetCurrentProcess()
                Dim status As Boolean = IsWow64Process(p.Handle, retVal)
                ' On a failed call the result stays False, so the OS is reported as 32-bit.
                If status Then
                    returnVal = retVal
                End If
            End Using
        End If

        Return returnVal
    End Function

    ''' <summary>
    ''' Maps the readable name to Inf2Cat OS tokens by substring. Example: "Windows XP (64 Bit)"
    ''' gives "XP_X64". "Newer than Windows 7" matches "7" and gives "7_X64" or "7_X86".
    ''' </summary>
    Public Shared Function GetInf2CatOSName() As String
        Dim myOSName As String = WindowsVersion.GetReadableName()
        If myOSName.Contains("2000") Then
            Return "2000"
        End If
        If myOSName.Contains("XP") Then
            If myOSName.Contains("64") Then
                Return "XP_X64"
            Else
                Return "XP_X86"
            End If
        End If
        If myOSName.Contains("Vista") Then
            If myOSName.Contains("64") Then
                Return "Vista_X64"
            Else
                Return "Vista_X86"
            End If
        End If

        If myOSName.Contains("7") Then
            If myOSName.Contains("64") Then
                Return "7_X64"
            Else
                Return "7_X86"
            End If
        End If

        If myOSName.Contains("2003") Then
            If myOSName.Contains("64") Then
                Return "Server2003_X64"
            Else
                Return "Server2003_X86"
            End If
        End If
        ' Every unmatched name, including "Unknown" and any "Windows 8" name, falls back to a
        ' Windows 7 value of matching bitness.
        If myOSName.Contains("64") Then
            Return "7_X64"
        End If
        Return "7_X86"
    End Function

End Class
End Namespace
