Namespace Bridalio.Driver.Setup

    ''' <summary>
    ''' RunSilent matches conf.txt entries against these names by substring. Changing any text
    ''' changes which driver folder is chosen.
    ''' </summary>
    Public Class WindowsVersion
        'http://msdn.microsoft.com/en-us/library/windows/desktop/ms684910(v=vs.85).aspx
        'Don't use GetVersionEx()
        'http://msdn.microsoft.com/en-us/library/windows/desktop/ms724451(v=vs.85).aspx
        'http://msdn.microsoft.com/en-us/library/windows/desktop/ms724429(v=vs.85).aspx

        Private Shared Sub AppendArchitecture(ByRef windowsName As String)
            If Is64BitOperatingSystem() Then
                windowsName &= " (64 Bit)"
            Else
                windowsName &= " (32 Bit)"
            End If
        End Sub

        Public Shared Function GetReadableName() As String
            Dim desOS As String = "Unknown"
            ' On .NET Framework this value depends on the application manifest. Without entries
            ' for newer Windows, those systems report 6.2.
            Dim osVersion As Version = GetOSVersion()

            ' Any other major version returns "Unknown", which has no architecture suffix.
            Select Case osVersion.Major
                Case 5 'XP and 2003
                    Select Case osVersion.Minor
                        ' Windows 2000 gets no architecture suffix.
                        Case 0 '2000
                            desOS = "Windows 2000"
                        Case 2 '2003
                            desOS = "Server 2003"
                            AppendArchitecture(desOS)
                        Case Else 'XP
                            desOS = "Windows XP"
                            AppendArchitecture(desOS)
                    End Select
                Case 6 'Vista, Windows 7, Win 2008
                    Select Case osVersion.Minor
                        Case 0
                            desOS = "Windows Vista"
                            AppendArchitecture(desOS)
                        Case 1
                            desOS = "Windows 7"
                            AppendArchitecture(desOS)
                        Case 2
                            desOS = "Windows 8"
                            AppendArchitecture(desOS)
                        Case 3
                            desOS = "Windows 8.1"
                            AppendArchitecture(desOS)
                        Case 4
                            desOS = "Windows 10"
                            AppendArchitecture(desOS)
                        Case Is > 4
                            desOS = "Windows 10 or newer"
                            AppendArchitecture(desOS)
                    End Select
                Case 10 'Windows 10 uses version 10.x
                    ' Windows 11 still reports major 10. For example, build 22000 gives "Windows
                    ' 11" and build 19045 gives "Windows 10".
                    If osVersion.Build >= 20000 Then
                        desOS = "Windows 11"
                    Else
                        desOS = "Windows 10"
                    End If
                    AppendArchitecture(desOS)
            End Select

            Return desOS
        End Function

        ''' <summary>
        ''' A 64-bit process implies a 64-bit OS. A 32-bit process is on a 64-bit OS only when it
        ''' runs under WOW64.
        ''' </summary>
        Private Shared Function Is64BitOperatingSystem() As Boolean
            If IntPtr.Size = 8 Then
                Return True
            ElseIf IntPtr.Size = 4 Then
                Return Is64BitProcess()
            End If
            Return False
        End Function

        Private Shared Function Is64BitProcess() As Boolean
            Dim returnValue As Boolean = False
            Dim osVersion As Version = GetOSVersion()
            ' IsWow64Process is only called from version 5.1 on. Earlier versions and a failed
            ' call give False.
            If osVersion.Major > 5 OrElse osVersion.Major = 5 AndAlso osVersion.Minor >= 1 Then
                Using currentProcess As Process = Process.GetCurrentProcess()
                    If IsWow64Process(currentProcess.Handle, returnValue) Then
                        Return returnValue
                    End If
                End Using
            End If
            Return False
        End Function

        ''' <summary>
        ''' Checks run in order, so "7" is tested only after XP and Vista. Every unmatched name,
        ''' including Windows 8, 10, 11 and "Unknown", falls back to the Windows 7 token of its
        ''' bitness ("Unknown" gives "7_X86").
        ''' </summary>
        Public Shared Function GetInf2CatOSName() As String
            Dim OSName As String = GetReadableName()
            If OSName.Contains("2000") Then
                Return "2000"
            ElseIf OSName.Contains("XP") Then
                If OSName.Contains("64") Then
                    Return "XP_X64"
                Else
                    Return "XP_X86"
                End If
            ElseIf OSName.Contains("Vista") Then
                If OSName.Contains("64") Then
                    Return "Vista_X64"
                Else
                    Return "Vista_X86"
                End If
            ElseIf OSName.Contains("7") Then
                If OSName.Contains("64") Then
                    Return "7_X64"
                Else
                    Return "7_X86"
                End If
            ElseIf OSName.Contains("2003") Then
                If OSName.Contains("64") Then
                    Return "Server2003_X64"
                Else
                    Return "Server2003_X86"
                End If
            ElseIf OSName.Contains("64") Then
                Return "7_X64"
            Else
                Return "7_X86"
            End If
        End Function

        Private Declare Function IsWow64Process Lib "kernel32" (ByVal aProcessHandle As IntPtr, ByRef retval As Boolean) As Boolean

        ''' <summary>
        ''' Environment.OSVersion on Windows. Under Mono on Linux, where Environment.OSVersion gives
        ''' the kernel's version, the version ntdll's RtlGetVersion reports (there the WinDriverApi
        ''' stand-in).
        ''' </summary>
        Friend Shared Function GetOSVersion() As Version
            If Environment.OSVersion.Platform <> PlatformID.Unix Then Return Environment.OSVersion.Version
            ' OSVERSIONINFOW: size, major, minor, build, platform id, then 128 WCHARs (276 bytes).
            Dim info(68) As Integer
            info(0) = 276
            RtlGetVersion(info)
            Return New Version(info(1), info(2), info(3))
        End Function

        Private Declare Function RtlGetVersion Lib "ntdll" (ByVal info As Integer()) As Integer

    End Class
End Namespace
