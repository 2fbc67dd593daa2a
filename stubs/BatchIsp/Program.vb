' Stands in for Atmel FLIP's command line programmer batchisp.exe, which cannot be had, with a
' simulated Atmel 8051 controller in its ISP boot loader behind it. It takes the command line the
' IDE builds (003 AtmelFlipInterface.StartBatchISP):
'   -device=<part> (-hardware=USB | [-port=serial -comport=COMn -comspeed=<baud>]
'   [-auto_isp=yes [-res_lev_act_<high|low> -psen_lev_act_<high|low>]])
'   -action=options [clear] [blank_check] -buffer=<hex file> [program] [verify] sec11|nosec11 x2|nox2
'   [security=SSL0|SSL1|SSL2] [autostart pulse_reset|pulse_reset_off startadr=<address>]
' checks each argument and the hex file, runs the operations in the order given against the
' simulated controller and writes one line per step to standard output ("... PASS"/"... FAIL"),
' then a summary; the exit code is 0 when every step passed, 1 otherwise.
'
' The simulated controller: BATCHISP_SIMULATED_DEVICE names its folder (created when missing);
' without it no controller answers. The folder keeps flash.bin (the part's flash, 0xFF where
' erased) and state.txt (part, connection, security level, boot loader bit, X2 bit, start address
' of the last run), so what was programmed stays. A security level of SSL1 or more forbids
' programming until the memory is cleared (clearing returns it to SSL0); SSL2 also forbids reading
' back (verify, blank check).
Imports System.Globalization
Imports System.IO

Module Program

    Public Const DeviceVariable As String = "BATCHISP_SIMULATED_DEVICE"

    ''' <summary>The Atmel 8051 parts the stand-in knows, with their flash size in bytes.</summary>
    Private ReadOnly Parts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {
        {"AT89C5114", &H4000}, {"AT89C5115", &H4000}, {"AT89C5122", &H8000}, {"AT89C5130A", &H4000},
        {"AT89C5131A", &H8000}, {"AT89C5132", &H10000}, {"AT89C51AC3", &H10000}, {"AT89C51CC01", &H8000},
        {"AT89C51CC03", &H10000}, {"AT89C51ED2", &H10000}, {"AT89C51IC2", &H8000}, {"AT89C51ID2", &H10000},
        {"AT89C51RB2", &H4000}, {"AT89C51RC2", &H8000}, {"AT89C51RD2", &H10000}, {"AT89C51RE2", &H20000},
        {"AT89C51SND1C", &H10000}, {"AT89C51SND2C", &H10000}}

    Private ReadOnly ComSpeeds As Integer() = {115200, 57600, 38400, 19200, 9600, 4800}

    Private passed As Integer
    Private failed As Integer

    Function Main(args As String()) As Integer
        Console.WriteLine("Running batchisp (stand-in) with " & args.Length & " arguments")
        Dim job As Job
        Try
            job = ParseArguments(args)
        Catch ex As ArgumentException
            Console.WriteLine("Error: " & ex.Message)
            Return 1
        End Try

        Dim folder As String = Environment.GetEnvironmentVariable(DeviceVariable)
        Console.WriteLine(job.Part & " - " & job.Connection & " - " & If(job.Buffer, ""))
        If String.IsNullOrEmpty(folder) Then
            Console.WriteLine("Error: could not connect to the target device over " & job.Connection & " (no device answers).")
            Return 1
        End If
        Dim target As New Controller(folder, job.Part, Parts(job.Part))

        For Each operation As String In job.Operations
            If Not Run(operation, job, target) Then Exit For
        Next
        target.Save(job)
        Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "Summary:  Total {0}   Passed {1}   Failed {2}", passed + failed, passed, failed))
        Return If(failed = 0, 0, 1)
    End Function

    Private Sub Report(stepName As String, ok As Boolean, Optional detail As String = "")
        Console.WriteLine(stepName.PadRight(28, "."c) & If(ok, " PASS", " FAIL") & If(detail = "", "", "   " & detail))
        If ok Then passed += 1 Else failed += 1
    End Sub

    ''' <summary>Runs one operation; False when it failed (the following ones are not run).</summary>
    Private Function Run(operation As String, job As Job, target As Controller) As Boolean
        Select Case operation
            Case "clear"
                target.Clear()
                Report("Clearing memory", True)
            Case "blank_check"
                If target.Security >= 2 Then
                    Report("Blank checking", False, "read protected (SSL2)")
                Else
                    Dim first As Integer = target.FirstProgrammed()
                    Report("Blank checking", first < 0, If(first < 0, "", String.Format(CultureInfo.InvariantCulture, "0x{0:X5} is not blank", first)))
                End If
            Case "buffer"
                Report("Parsing HEX file " & Path.GetFileName(job.Buffer), job.Image IsNot Nothing, job.ImageError)
            Case "program"
                If job.Image Is Nothing Then
                    Report("Programming memory", False, "no buffer")
                ElseIf target.Security >= 1 Then
                    Report("Programming memory", False, "write protected (SSL" & target.Security & ")")
                Else
                    target.Program(job.Image)
                    Report("Programming memory", True, Range(job.Image))
                End If
            Case "verify"
                If job.Image Is Nothing OrElse target.Security >= 2 Then
                    Report("Verifying memory", False, If(job.Image Is Nothing, "no buffer", "read protected (SSL2)"))
                Else
                    Dim wrong As Integer = target.FirstDifference(job.Image)
                    Report("Verifying memory", wrong < 0, If(wrong < 0, Range(job.Image), String.Format(CultureInfo.InvariantCulture, "0x{0:X5} differs", wrong)))
                End If
            Case "sec11", "nosec11"
                target.BootloaderBit = (operation = "sec11")
                Report("Writing boot loader bit (" & If(target.BootloaderBit, "set", "cleared") & ")", True)
            Case "x2", "nox2"
                target.X2 = (operation = "x2")
                Report("Writing X2 mode (" & If(target.X2, "on", "off") & ")", True)
            Case "security"
                target.Security = Math.Max(target.Security, job.Security)
                Report("Setting security level SSL" & job.Security, True)
            Case "autostart"
                target.StartAddress = job.StartAddress
                Report(String.Format(CultureInfo.InvariantCulture, "Starting application at 0x{0:X4}", job.StartAddress), True, If(job.PulseReset, "reset pulsed", ""))
        End Select
        Return failed = 0
    End Function

    Private Function Range(image As SortedDictionary(Of Integer, Byte)) As String
        If image.Count = 0 Then Return ""
        Return String.Format(CultureInfo.InvariantCulture, "0x{0:X5} 0x{1:X5}", image.Keys.First(), image.Keys.Last())
    End Function

    ''' <summary>What the command line asks for.</summary>
    Private Class Job
        Public Part As String
        Public Connection As String = "RS232 COM1 115200"
        Public Operations As New List(Of String)
        Public Buffer As String
        Public Image As SortedDictionary(Of Integer, Byte)
        Public ImageError As String = ""
        Public Security As Integer
        Public StartAddress As Integer
        Public PulseReset As Boolean
    End Class

    Private Function ParseArguments(args As String()) As Job
        Dim job As New Job
        Dim port As String = "COM1", speed As Integer = 115200, serial As Boolean = False, usb As Boolean = False
        Dim inActions As Boolean = False
        Dim i As Integer = 0
        While i < args.Length
            Dim arg As String = args(i)
            Dim name As String = arg, value As String = Nothing
            Dim eq As Integer = arg.IndexOf("="c)
            If eq >= 0 Then name = arg.Substring(0, eq) : value = arg.Substring(eq + 1)
            Select Case name
                Case "-device"
                    If value Is Nothing OrElse Not Parts.ContainsKey(value) Then Throw New ArgumentException("unknown device '" & value & "'")
                    job.Part = value.ToUpperInvariant()
                Case "-hardware"
                    If Not String.Equals(value, "USB", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("unknown hardware '" & value & "'")
                    usb = True
                Case "-port"
                    If value <> "serial" Then Throw New ArgumentException("unknown port '" & value & "'")
                    serial = True
                Case "-comport"
                    If value Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(value, "^COM[1-9][0-9]?$") Then Throw New ArgumentException("invalid COM port '" & value & "'")
                    port = value
                Case "-comspeed"
                    If Not Integer.TryParse(value, NumberStyles.None, CultureInfo.InvariantCulture, speed) OrElse Array.IndexOf(ComSpeeds, speed) < 0 Then Throw New ArgumentException("invalid COM speed '" & value & "'")
                Case "-auto_isp"
                    If value <> "yes" Then Throw New ArgumentException("invalid -auto_isp value '" & value & "'")
                Case "-res_lev_act_high", "-res_lev_act_low", "-psen_lev_act_high", "-psen_lev_act_low"
                Case "-action"
                    If value <> "options" Then Throw New ArgumentException("unknown action '" & value & "'")
                    inActions = True
                Case "-buffer"
                    If Not inActions Then Throw New ArgumentException("-buffer before -action")
                    job.Buffer = value
                    job.Operations.Add("buffer")
                Case "clear", "blank_check", "program", "verify", "sec11", "nosec11", "x2", "nox2"
                    If Not inActions Then Throw New ArgumentException("operation '" & arg & "' before -action")
                    job.Operations.Add(name)
                Case "security"
                    If Not inActions OrElse value Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(value, "^SSL[0-2]$") Then Throw New ArgumentException("invalid security level '" & value & "'")
                    job.Security = Integer.Parse(value.Substring(3), CultureInfo.InvariantCulture)
                    job.Operations.Add("security")
                Case "autostart"
                    If Not inActions OrElse i + 2 >= args.Length OrElse (args(i + 1) <> "pulse_reset" AndAlso args(i + 1) <> "pulse_reset_off") OrElse Not args(i + 2).StartsWith("startadr=") Then Throw New ArgumentException("autostart needs pulse_reset|pulse_reset_off and startadr=<address>")
                    job.PulseReset = (args(i + 1) = "pulse_reset")
                    If Not Integer.TryParse(args(i + 2).Substring(9), NumberStyles.None, CultureInfo.InvariantCulture, job.StartAddress) OrElse job.StartAddress > &HFFFF Then Throw New ArgumentException("invalid start address '" & args(i + 2) & "'")
                    job.Operations.Add("autostart")
                    i += 2
                Case Else
                    Throw New ArgumentException("unknown argument '" & arg & "'")
            End Select
            i += 1
        End While
        If job.Part Is Nothing Then Throw New ArgumentException("no -device given")
        If Not inActions Then Throw New ArgumentException("no -action given")
        If usb AndAlso serial Then Throw New ArgumentException("-hardware=USB and -port=serial both given")
        job.Connection = If(usb, "USB", "RS232 " & port & " " & speed.ToString(CultureInfo.InvariantCulture))
        If job.Buffer IsNot Nothing Then job.Image = ReadIntelHex(job.Buffer, Parts(job.Part), job.ImageError)
        Return job
    End Function

    ''' <summary>The data bytes of an Intel hex file by address; Nothing (and why) when it is no valid one or does not fit the part.</summary>
    Private Function ReadIntelHex(file As String, size As Integer, ByRef problem As String) As SortedDictionary(Of Integer, Byte)
        If Not IO.File.Exists(file) Then problem = "file not found" : Return Nothing
        Dim bytes As New SortedDictionary(Of Integer, Byte)
        Dim upper As Integer = 0, number As Integer = 0
        For Each raw As String In IO.File.ReadAllLines(file)
            number += 1
            Dim line As String = raw.Trim()
            If line.Length = 0 Then Continue For
            problem = "line " & number & " is no Intel hex record"
            If Not line.StartsWith(":") OrElse line.Length < 11 OrElse (line.Length - 1) Mod 2 <> 0 Then Return Nothing
            Dim record((line.Length - 1) \ 2 - 1) As Byte
            Dim sum As Integer = 0
            For k As Integer = 0 To record.Length - 1
                If Not Byte.TryParse(line.Substring(1 + 2 * k, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, record(k)) Then Return Nothing
                sum += record(k)
            Next
            If record.Length <> record(0) + 5 Then Return Nothing
            If (sum And &HFF) <> 0 Then problem = "checksum error in line " & number : Return Nothing
            Dim address As Integer = (CInt(record(1)) << 8) Or record(2)
            Select Case record(3)
                Case 0
                    For k As Integer = 0 To record(0) - 1
                        If upper + address + k >= size Then problem = "address beyond the flash of the device in line " & number : Return Nothing
                        bytes(upper + address + k) = record(4 + k)
                    Next
                Case 1
                    Exit For
                Case 2
                    upper = ((CInt(record(4)) << 8) Or record(5)) << 4
                Case 4
                    upper = ((CInt(record(4)) << 8) Or record(5)) << 16
            End Select
        Next
        problem = ""
        Return bytes
    End Function

    ''' <summary>The simulated controller, kept in its folder.</summary>
    Private Class Controller
        Private ReadOnly mFolder As String
        Private ReadOnly mFlash As Byte()
        Public Security As Integer
        Public BootloaderBit As Boolean
        Public X2 As Boolean
        Public StartAddress As Integer = -1

        Public Sub New(folder As String, part As String, size As Integer)
            mFolder = folder
            Directory.CreateDirectory(folder)
            mFlash = Enumerable.Repeat(CByte(&HFF), size).ToArray()
            Dim flashFile As String = Path.Combine(folder, "flash.bin")
            If File.Exists(flashFile) Then
                Dim data As Byte() = File.ReadAllBytes(flashFile)
                Array.Copy(data, mFlash, Math.Min(data.Length, mFlash.Length))
            End If
            Dim stateFile As String = Path.Combine(folder, "state.txt")
            If File.Exists(stateFile) Then
                For Each line As String In File.ReadAllLines(stateFile)
                    If line.StartsWith("security=SSL") Then Security = Integer.Parse(line.Substring(12), CultureInfo.InvariantCulture)
                Next
            End If
        End Sub

        Public Sub Clear()
            For k As Integer = 0 To mFlash.Length - 1
                mFlash(k) = &HFF
            Next
            Security = 0
        End Sub

        Public Function FirstProgrammed() As Integer
            Return Array.FindIndex(mFlash, Function(b) b <> &HFF)
        End Function

        ''' <summary>Flash cells can only be cleared by programming: each byte becomes old And new.</summary>
        Public Sub Program(image As SortedDictionary(Of Integer, Byte))
            For Each b In image
                mFlash(b.Key) = mFlash(b.Key) And b.Value
            Next
        End Sub

        Public Function FirstDifference(image As SortedDictionary(Of Integer, Byte)) As Integer
            For Each b In image
                If mFlash(b.Key) <> b.Value Then Return b.Key
            Next
            Return -1
        End Function

        Public Sub Save(job As Job)
            File.WriteAllBytes(Path.Combine(mFolder, "flash.bin"), mFlash)
            File.WriteAllLines(Path.Combine(mFolder, "state.txt"), New String() {
                "device=" & job.Part,
                "connection=" & job.Connection,
                "security=SSL" & Security,
                "bootloader_bit=" & If(BootloaderBit, "set", "cleared"),
                "x2=" & If(X2, "on", "off"),
                "start_address=" & If(StartAddress < 0, "none", StartAddress.ToString(CultureInfo.InvariantCulture))})
        End Sub
    End Class

End Module
