Namespace Bridalio.Driver.Setup

    ''' <summary>
    ''' Install device driver
    ''' </summary>
    Class DriverInstaller

        ''' <summary>
        ''' Returns 0 on success, 3010 when any device update asks for a reboot, and 1 on any
        ''' failure, including a failed log write. The first error stops all later drivers.
        ''' </summary>
        Public Shared Function RunSilent() As Integer
            Dim Result As Integer = 0
            Dim msg As New System.Text.StringBuilder
            msg.AppendLine(String.Concat(DateTime.Now.ToString("o"), " Driver installation started"))
            Try
                Dim target = System.AppDomain.CurrentDomain.BaseDirectory

                ' conf.txt must sit next to the executable. A missing file ends in the catch with
                ' result 1.
                Dim conf As String() = IO.File.ReadAllLines(IO.Path.Combine(target, "conf.txt"))

                Dim osName As String = WindowsVersion.GetReadableName()
                Dim dirName As String = Nothing
                For i = 0 To conf.Length - 1
                    ' Only the first "Allowed Windows Versions:" line counts. Its comma-separated
                    ' list is read from the line after it.
                    If conf(i).StartsWith("Allowed Windows Versions:") AndAlso i + 1 < conf.Length Then
                        ' Get all allowed Windows versions
                        Dim allowed() As String = conf(i + 1).Split(","c)
                        For Each v As String In allowed
                            ' Matching is by substring, so "Windows 10" matches "Windows 10 (64
                            ' Bit)". The first listed entry found in the name wins, so list order
                            ' matters. An empty entry is contained in every name.
                            If osName.Contains(v.Trim()) Then
                                ' Supported OS, now find the directory
                                Dim m = System.Text.RegularExpressions.Regex.Match(String.Join(vbLf, conf), $"(?m)^map\s+{System.Text.RegularExpressions.Regex.Escape(v.Trim())}\s*=>\s*(\S+)")
                                ' A supported version without a map line leaves dirName empty and
                                ' is reported as unsupported.
                                If Not m.Success Then Exit For
                                dirName = m.Groups(1).Value
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                Next
                If String.IsNullOrEmpty(dirName) Then
                    Throw New InvalidOperationException("Unsupported Windows version: " & osName)
                End If
                Dim dir = IO.Path.Combine(target, dirName)
                If Not IO.Directory.Exists(dir) Then
                    Throw New IO.DirectoryNotFoundException(dir)
                End If

                ' Each INF file must exist in the chosen folder and is installed for the hardware
                ' ID paired with it.
                Dim Drvs = New Dictionary(Of String, String) From {
                    {"Bridalio_BX32P_Barlino.inf", "USB\VID_19B2&PID_0011"},
                    {"BRIDALIO_BX40_BAGERO.inf", "USB\VID_19B2&PID_0012"},
                    {"BX48_Batego.inf", "USB\VID_19B2&PID_0013"}
                }
                For Each drv In Drvs
                    Dim f = IO.Path.Combine(dir, drv.Key)
                    ' Substring(4) drops "USB\", so the INF must contain e.g. "VID_19B2&PID_0011".
                    If Not IO.File.ReadAllText(f).Contains(drv.Value.Substring(4)) Then
                        Throw New IO.InvalidDataException("Unexpected device ID in " & f)
                    End If
                    ' Staging comes first so the package stays in the driver store even when no
                    ' matching device is connected.
                    If Not SetupApi.StageDriver(f, IntPtr.Zero, 0, 0, IntPtr.Zero, 0, IntPtr.Zero, IntPtr.Zero) Then
                        Throw New System.ComponentModel.Win32Exception(System.Runtime.InteropServices.Marshal.GetLastWin32Error(), "Failed to stage " & f)
                    End If
                    msg.AppendLine("Staged " & f)
                    Dim reboot As Boolean = False
                    If NewDev.UpdateDriverForPlugAndPlayDevices(IntPtr.Zero, drv.Value, f, INSTALLFLAG_FORCE Or INSTALLFLAG_NONINTERACTIVE, reboot) Then
                        msg.AppendLine("Updated " & drv.Value & "; reboot required: " & reboot)
                        ' Once set, 3010 is never cleared by a later driver, only replaced by 1 on
                        ' failure.
                        If reboot Then Result = 3010
                    Else
                        Dim code As Integer = System.Runtime.InteropServices.Marshal.GetLastWin32Error()
                        If code = ERROR_NO_SUCH_DEVINST Then
                            msg.AppendLine("Not connected: " & drv.Value)
                        Else
                            Throw New System.ComponentModel.Win32Exception(code, "Failed to update " & drv.Value)
                        End If
                    End If
                Next
            Catch ex As Exception
                msg.AppendLine(ex.ToString)
                Result = 1
            End Try

            ' The log is written after both success and failure, and appended across runs.
            Try
                Dim logDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Bridalio", "Prog-Express")
                IO.Directory.CreateDirectory(logDir)
                IO.File.AppendAllText(IO.Path.Combine(logDir, "driver-install.log"), msg.ToString() & vbNewLine)
            Catch
                Result = 1
            End Try
            Return Result
        End Function

        Private Const INSTALLFLAG_FORCE As Integer = &H1
        Private Const INSTALLFLAG_NONINTERACTIVE As Integer = &H4
        ''' <summary>
        ''' This hex literal is a negative Integer, the same form Marshal.GetLastWin32Error returns.
        ''' </summary>
        Private Const ERROR_NO_SUCH_DEVINST As Integer = &HE000020B
    End Class

End Namespace
